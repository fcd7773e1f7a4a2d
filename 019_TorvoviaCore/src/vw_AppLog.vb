' Maps rows of the Core.vw_AppLog view into vw_AppLog objects, both for LINQ to SQL (through the
' Column attributes and their storage fields) and for ADO.NET reads through ListAsDataTable.
' ListAsDataTable turns a FilterArguments set into a WHERE clause and runs a fixed SELECT with the
' Data helpers, using the system arguments and transaction given to the two-argument constructor.
' FilterArguments records filters keyed by TABLE_NAME and column name. GetPropertysFieldName,
' FieldNames and ListAsDataTableColumnIndex all spell or order the same nine columns, so a column
' change has to be made in each of them.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports Dapper

Imports Torvovia.Interfaces

<DataContract()> <System.Data.Linq.Mapping.Table(Name:="Core.vw_AppLog")> _
Public Class vw_AppLog

    ''' <summary>
    ''' Set only by the two-argument constructor and passed unchanged to Data.CreateCommand and
    ''' Data.ExecuteDataTable; an instance built with the parameterless constructor leaves both
    ''' Nothing.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' The view name without the "Core." schema prefix, used as the table key by every
    ''' FilterArguments getter and setter.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_AppLog"

    ''' <summary>
    ''' used to get the field name from the Property names
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim memberName As String = m.Name

        Select Case memberName
            ' The only entry whose member name differs from its column, matching the spelling of
            ' FilterArguments.AppLogId and FieldNames.AppLogId.
            Case "AppLogId"
                Return "AppLogID"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "AppLogType"
                Return "AppLogType"
            Case "AppLogKey"
                Return "AppLogKey"
            Case "AppUserId"
                Return "AppUserId"
            Case "AppUserName"
                Return "AppUserName"
            Case "ExecutionTimeSeconds"
                Return "ExecutionTimeSeconds"
            Case "IsFlagged"
                Return "IsFlagged"
            Case "AppLogMessage"
                Return "AppLogMessage"
            ' Any member without a case here, including a newly added column, makes filter
            ' translation throw NotSupportedException.
            Case Else
                Throw New NotSupportedException("Using the property '" + memberName + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the class name "vw_AppLog" rather than any field values.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        ' Both stay empty and are handed to CreateCommand as the key field and return field for
        ' this read.
        Dim KeyFieldName As String = String.Empty
        Dim ReturnField As String = String.Empty
        ' The column order here is the order that ListAsDataTableColumnIndex relies on when
        ' indexing the resulting DataTable.
        Dim SqlSelect As String = "SELECT " _
            & " Core.vw_AppLog.AppLogID" _
            & ", Core.vw_AppLog.CreatedDateTime" _
            & ", Core.vw_AppLog.AppLogType" _
            & ", Core.vw_AppLog.AppLogKey" _
            & ", Core.vw_AppLog.AppUserId" _
            & ", Core.vw_AppLog.AppUserName" _
            & ", Core.vw_AppLog.ExecutionTimeSeconds" _
            & ", Core.vw_AppLog.IsFlagged" _
            & ", Core.vw_AppLog.AppLogMessage" _
            & " FROM Core.vw_AppLog"
        ' The WHERE text comes only from filterArgs; the filter values themselves travel to
        ' CreateCommand through the same filterArgs.
        Dim whereCriteria As String = Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once ExecuteDataTable has returned the filled
            ' table.
            Using SqlCmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SqlSelect, whereCriteria, KeyFieldName, ReturnField)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, SqlCmd)
            End Using

        Catch ex As System.Exception
            ' Callers receive a plain System.Exception carrying only the original message, so
            ' catching a more specific exception type will not match here.
            Throw New System.Exception(ex.Message)
        End Try

    End Function

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Used when LINQ to SQL materializes rows from GetTable(Of vw_AppLog), which needs a
    ''' parameterless constructor.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' These fields are named in each Column attribute's Storage, so LINQ to SQL fills them
    ''' directly rather than through the property setters.
    ''' </summary>
    Private _AppLogID As Integer
    Private _CreatedDateTime As Date
    Private _AppLogType As String
    Private _AppLogKey As String
    Private _AppUserId As Integer
    Private _AppUserName As String
    Private _ExecutionTimeSeconds As Decimal
    Private _IsFlagged As Boolean?
    Private _AppLogMessage As String

    <System.Data.Linq.Mapping.Column(Storage:="_AppLogID", DbType:="int NOT NULL", CanBeNull:=false)> _
    Public Property AppLogID As Integer
        Get
            Return _AppLogID
        End Get
        Set (value As Integer)
            If _AppLogID <> value Then
                _AppLogID = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_CreatedDateTime", DbType:="datetime NOT NULL", CanBeNull:=false)> _
    Public Property CreatedDateTime As Date
        Get
            Return _CreatedDateTime
        End Get
        Set (value As Date)
            If _CreatedDateTime <> value Then
                _CreatedDateTime = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_AppLogType", DbType:="varchar(20) NOT NULL", CanBeNull:=false)> _
    Public Property AppLogType As String
        Get
            Return _AppLogType
        End Get
        Set (value As String)
            ' The shared String.Equals accepts Nothing on either side, so clearing a value to
            ' Nothing does not throw.
            If Not String.Equals(_AppLogType, value) Then
                _AppLogType = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_AppLogKey", DbType:="varchar(100) NOT NULL", CanBeNull:=false)> _
    Public Property AppLogKey As String
        Get
            Return _AppLogKey
        End Get
        Set (value As String)
            If Not String.Equals(_AppLogKey, value) Then
                _AppLogKey = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_AppUserId", DbType:="int NOT NULL", CanBeNull:=false)> _
    Public Property AppUserId As Integer
        Get
            Return _AppUserId
        End Get
        Set (value As Integer)
            If _AppUserId <> value Then
                _AppUserId = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_AppUserName", DbType:="nvarchar(100) NOT NULL", CanBeNull:=false)> _
    Public Property AppUserName As String
        Get
            Return _AppUserName
        End Get
        Set (value As String)
            If Not String.Equals(_AppUserName, value) Then
                _AppUserName = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_ExecutionTimeSeconds", DbType:="decimal NOT NULL", CanBeNull:=false)> _
    Public Property ExecutionTimeSeconds As Decimal
        Get
            Return _ExecutionTimeSeconds
        End Get
        Set (value As Decimal)
            If _ExecutionTimeSeconds <> value Then
                _ExecutionTimeSeconds = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_IsFlagged", DbType:="bit NULL", CanBeNull:=true)> _
    Public Property IsFlagged As Boolean?
        Get
            Return _IsFlagged
        End Get
        Set (value As Boolean?)
            ' Nullable Equals treats Nothing and Nothing as equal but Nothing and False as
            ' different, so moving from unset to False still assigns.
            If Not _IsFlagged.Equals(value) Then
                _IsFlagged = value
            End If
        End Set
    End Property

    <System.Data.Linq.Mapping.Column(Storage:="_AppLogMessage", DbType:="varchar(-1) NOT NULL", CanBeNull:=false)> _
    Public Property AppLogMessage As String
        Get
            Return _AppLogMessage
        End Get
        Set (value As String)
            If Not String.Equals(_AppLogMessage, value) Then
                _AppLogMessage = value
            End If
        End Set
    End Property

#Region "FilterArguments"
    ''' <summary>
    ''' Each setter calls SetFilter with the view name, the column name, a DbType and an operator
    ''' that defaults to "=". Each getter calls GetFilterValue with a fallback value: 0, "",
    ''' DateTime.MinValue or False.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False"), RadPropertyKey("vw_AppLog", "AppLogID")> _
        Public Property AppLogId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator, so reading AppLogId("<") returns the same
                ' value as AppLogId().
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AppLogID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "AppLogID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This list form targets the same AppLogID column as AppLogId, and it is write-only, so
        ''' the set of ids cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property AppLogIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "AppLogID", DbType.Int32, value, arithOperator, "AppLogIds", "AppLogIds")
            End Set
        End Property

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both ends of a CreatedDateTime range in one call, instead of two CreatedDateTime
        ''' assignments with different operators.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date,
                                                   toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property AppLogType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AppLogType", "")
            End Get
            Set(ByVal value As String)
                ' AnsiString matches the varchar column type; AppUserName below uses DbType.String
                ' because its column is nvarchar.
                SetFilter(TABLE_NAME, "AppLogType", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AppLogKey(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AppLogKey", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "AppLogKey", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AppUserId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property AppUserIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator, "AppUserIds", "AppUserIds")
            End Set
        End Property

        Public Property AppUserName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AppUserName", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "AppUserName", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ExecutionTimeSeconds(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ExecutionTimeSeconds", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ExecutionTimeSeconds", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This takes a plain Boolean, so it compares against True or False, while the entity
        ''' property is Boolean? because the column allows NULL.
        ''' </summary>
        Public Property IsFlagged(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsFlagged", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IsFlagged", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property AppLogMessage(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AppLogMessage", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "AppLogMessage", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

#Region "FieldNames"
    ''' <summary>
    ''' Column names as constants, spelled exactly as GetPropertysFieldName returns them, for
    ''' building queries without string literals.
    ''' </summary>
    Public Class FieldNames
        Public Const AppLogId As String = "AppLogID"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const AppLogType As String = "AppLogType"
        Public Const AppLogKey As String = "AppLogKey"
        Public Const AppUserId As String = "AppUserId"
        Public Const AppUserName As String = "AppUserName"
        Public Const ExecutionTimeSeconds As String = "ExecutionTimeSeconds"
        Public Const IsFlagged As String = "IsFlagged"
        Public Const AppLogMessage As String = "AppLogMessage"

        ''' <summary>
        ''' The same nine columns as ListAsDataTable, unqualified and in the same order.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  AppLogID" _
        & ", CreatedDateTime" _
        & ", AppLogType" _
        & ", AppLogKey" _
        & ", AppUserId" _
        & ", AppUserName" _
        & ", ExecutionTimeSeconds" _
        & ", IsFlagged" _
        & ", AppLogMessage" _
        & " FROM Core.vw_AppLog"

        ''' <summary>
        ''' Names come back in ListAsDataTableColumnIndex order, so
        ''' ToArray()(ListAsDataTableColumnIndex.AppUserId) gives "AppUserId".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {AppLogId,
                CreatedDateTime,
                AppLogType,
                AppLogKey,
                AppUserId,
                AppUserName,
                ExecutionTimeSeconds,
                IsFlagged,
                AppLogMessage}
        End Function
    End Class
#End Region
    ''' <summary>
    ''' Positions of the columns in the DataTable from ListAsDataTable, which selects them in this
    ''' order. For example, AppLogId is 0, AppUserName is 5 and AppLogMessage is 8, so
    ''' row(ListAsDataTableColumnIndex.AppUserName) reads the sixth column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        AppLogId
        CreatedDateTime
        AppLogType
        AppLogKey
        AppUserId
        AppUserName
        ExecutionTimeSeconds
        IsFlagged
        AppLogMessage
    End Enum
End Class
