' Keeps one row per user and machine in [Core].[AppUserConnection], holding the last connection
' action, the server time it happened and free text. Reading, saving and deleting come from
' BaseTableBusinessClass, which builds its SQL from the table, key and display names given here
' and from the typed columns made in mDataTableInit. UpdateAppUserConnectionForLogin looks up the
' user's rows through ListByField, then adds or opens the matching row on this same object, sets
' the action and time, and saves. Whatever record the instance held before is therefore replaced.
' The grid list joins in the user and action names, and FilterArguments narrows lists column by
' column.
Imports System.Data.Common
Imports Torvovia.Interfaces

''' <summary>
''' A user's connection from a machine: the last action (log in or out), when it happened and any information.
''' </summary>
Partial Public Class AppUserConnection
    Inherits BaseTableBusinessClass

#Region "Class Constants"
    Public Const ClassNameToText As String = "App User Connection"
    Public Const TABLE_NAME As String = "[Core].[AppUserConnection]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "AppUserConnectionId"
    ''' <summary>
    ''' The base class also uses this column for the combo's Name column, for the ordering of
    ''' ListAsDataTable and for UniqueDescription.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ComputerName"
#End Region

#Region "Names"
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return PRIMARY_KEY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region "Properties"
    Public Property AppUserId As Integer
        Get
            Return Data.Nz(mDataRow("AppUserId"), 0)
        End Get
        Set(value As Integer)
            mDataRow("AppUserId") = value
        End Set
    End Property
    Public Property AppUserConnectionActionID As Integer
        Get
            Return Data.Nz(mDataRow("AppUserConnectionActionID"), 0)
        End Get
        Set(value As Integer)
            mDataRow("AppUserConnectionActionID") = value
        End Set
    End Property
    Public Property ComputerName As String
        Get
            Return Data.Nz(mDataRow("ComputerName"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("ComputerName") = value
        End Set
    End Property
    Public Property LastActivity As Date
        Get
            Return Data.Nz(mDataRow("LastActivity"), EmptyDateValue)
        End Get
        Set(value As Date)
            mDataRow("LastActivity") = value
        End Set
    End Property
    Public Property Information As String
        Get
            Return Data.Nz(mDataRow("Information"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("Information") = value
        End Set
    End Property
    Public Property DeletedDate As Date
        Get
            Return Data.Nz(mDataRow("DeletedDate"), EmptyDateValue)
        End Get
        Set(value As Date)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    ''' <summary>
    ''' There is no setter: the base AddNew sets this to Now when it adds a new row, and an insert
    ''' still substitutes Now if the value is DBNull.
    ''' </summary>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            Return Data.Nz(mDataRow("CreatedDateTime"), Date.MinValue)
        End Get
    End Property
#End Region

#Region "Connections"
    ''' <summary>
    ''' Each matching row becomes its own AppUserConnection, built with this object's system
    ''' arguments and transaction. No deleted-after date is passed, so rows with DeletedDate stamped
    ''' are included.
    ''' </summary>
    Public Function ListAsAppUserConnectionsByAppUserID(ByVal appUserId As Integer) As List(Of AppUserConnection)
        Return ListByField(Of AppUserConnection)("AppUserId", appUserId)
    End Function
    Public Overrides Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Grid uniqueness is the pair of user and computer name. Two rows for user 5 on "PC01"
        ' clash, while "PC01" for users 5 and 6 does not.
        Return Data.IsRecordUniqueInDataTable(datTable, row, GetMappedFieldNames({"AppUserId", DISPLAY_FIELDNAME}))
    End Function
    Public Function DeleteRecordsByAppUserID(ByVal appUserId As Integer, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Each row is deleted through DeleteRecord in turn, and the loop stops at the first
        ' failure. Because the table has a DeletedDate column, rows get a deleted date stamp
        ' instead of being removed, unless EnforceDelete is set.
        Return DeleteRecordsByField("AppUserId", appUserId, broadCastEvents, ignoreWarnings)
    End Function
    ''' <summary>
    ''' Records a log in of the user from the machine, on the user's row for that machine (added if missing).
    ''' </summary>
    Public Function UpdateAppUserConnectionForLogin(ByVal appUserId As Integer, ByVal machineName As String) As IMethodResult
        ' The name comparison ignores case, so "PC01" and "pc01" are the same machine, and the
        ' first match wins. Rows with a DeletedDate are also searched, and a matching one is
        ' reopened as it is.
        Dim existing As AppUserConnection = ListAsAppUserConnectionsByAppUserID(appUserId).FirstOrDefault(Function(c) String.Equals(c.ComputerName, machineName, StringComparison.OrdinalIgnoreCase))
        If existing Is Nothing Then
            ' AddNew marks the record as new, so the SaveRecord below inserts it.
            AddNew()
            Me.AppUserId = appUserId
            Me.ComputerName = machineName
        Else
            ' The record is reloaded by key, which gives it the stored time stamp the update's
            ' concurrency check compares against.
            OpenRecord(existing.ID)
        End If
        AppUserConnectionActionID = AppUserConnectionAction.AppUserConnectionActionIndex.Login
        ' The server date is used, not this machine's clock, so activity times from different
        ' machines can be compared.
        LastActivity = mSysArgs.GetServerDate
        ' No events are broadcast. A stale time stamp returns validation errors, and a record with
        ' no changes returns success without writing anything.
        Return SaveRecord(False)
    End Function
#End Region

#Region "Lists"
    ''' <summary>
    ''' The list control's rows: the user's name and the last action beside their IDs.
    ''' </summary>
    Public Overrides Function FetchListForGrid(ByVal filterArgs As IFilterArguments) As Object
        ' The LEFT JOINs keep connections whose user or action row is missing, with empty names.
        ' The filter becomes the WHERE clause, and the newest activity comes first.
        Return FetchList(filterArgs, "SELECT " & TABLE_NAME & ".AppUserConnectionID, " & TABLE_NAME & ".AppUserID, u.AppUserName AS [App User], " & TABLE_NAME & ".ComputerName AS [Computer Name], " &
            TABLE_NAME & ".AppUserConnectionActionID, a.AppUserConnectionActionName AS [Action], " & TABLE_NAME & ".LastActivity AS [Last Activity], " & TABLE_NAME & ".Information, " &
            TABLE_NAME & ".CreatedDateTime AS [Created Date Time], " & TABLE_NAME & ".ConcurTimeStamp AS [Concur Time Stamp] FROM " & TABLE_NAME &
            " LEFT JOIN [Core].[AppUser] u ON u.AppUserId = " & TABLE_NAME & ".AppUserID LEFT JOIN [Core].[AppUserConnectionAction] a ON a.AppUserConnectionActionID = " & TABLE_NAME & ".AppUserConnectionActionID",
            Data.CreateWhereFromArrayList(filterArgs), " ORDER BY " & TABLE_NAME & ".LastActivity DESC", String.Empty)
    End Function
#End Region

#Region "Data Table"
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable(TABLE_NAME)
        ' The base class builds its INSERT and UPDATE from these columns, so each one must exist
        ' in the table. ConcurTimeStamp is bound as binary and is never written.
        TypedDataSetSupport.AddColumns(mDataTable, TABLE_NAME, PRIMARY_KEY_FIELDNAME, GetType(Integer), "AppUserId", GetType(Integer), "AppUserConnectionActionID", GetType(Integer), "ComputerName", GetType(String), "LastActivity", GetType(Date), "Information", GetType(String), "DeletedDate", GetType(Date), "CreatedDateTime", GetType(Date), "ConcurTimeStamp", GetType(Byte()))
        ' These defaults give new rows values instead of DBNull. CreatedDateTime gets no default,
        ' so it stays DBNull until AddNew or the insert fills it.
        mDataTable.Columns("AppUserConnectionId").DefaultValue = 0
        mDataTable.Columns("AppUserId").DefaultValue = 0
        mDataTable.Columns("AppUserConnectionActionID").DefaultValue = 0
        mDataTable.Columns("ComputerName").DefaultValue = String.Empty
        mDataTable.Columns("LastActivity").DefaultValue = EmptyDateValue
        mDataTable.Columns("Information").DefaultValue = String.Empty
        mDataTable.Columns("DeletedDate").DefaultValue = EmptyDateValue
    End Sub
#End Region

#Region "Constructors"
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs, Nothing)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
#End Region

#Region "FilterArguments"
    ''' <summary>
    ''' Each setter records a condition on the table-qualified column, using "=" unless another
    ''' operator is passed. Data.CreateWhereFromArrayList turns the recorded conditions into the
    ''' lists' WHERE clause, and a getter returns its given default when nothing has been set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AppUserId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property AppUserConnectionActionID(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AppUserConnectionActionID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "AppUserConnectionActionID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ComputerName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ComputerName", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ComputerName", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing as a Date default is Date.MinValue.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
    End Class
#End Region
End Class
