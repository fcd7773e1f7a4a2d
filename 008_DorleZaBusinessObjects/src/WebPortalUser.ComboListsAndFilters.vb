' Maps the WebPortalUser table onto a single in-memory DataRow and builds the SQL for opening a
' record and for filling combo lists. Callers build a FilterArguments instance, whose setters
' record column conditions. A fetch method then picks its SELECT text by OptionalStringArgument,
' turns the recorded conditions into a WHERE clause through Data.CreateWhereFromArrayList, and
' hands both to the base FetchListForComboControl. RecordData copies a dictionary into and out of
' mDataRow, whose columns and defaults come from mDataTableInit. The column list is repeated in
' GetOpenRecordSelect, mDataTableInit, FieldNames.OpenRecordSelect and FieldNames.ToArray, so a
' schema change has to touch all four.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class WebPortalUser

    Public Overrides Function GetOpenRecordSelect() As String
        ' Lists the same twelve columns, in the same order, as FieldNames.OpenRecordSelect and the
        ' columns built in mDataTableInit.
        Return "SELECT  WebPortalUserId, SecurityGroupId, Username, Password, AccountStatus, Firstname, Surname, EmailAddress, DeletedDate, CreatedDateTime, ConcurTimeStamp, ASPUserId FROM [dbo].[WebPortalUser]"
    End Function


    Public Overrides Property RecordData() As Dictionary(Of Object, Object)

        'Return Record Contents as Dictionary
        Get
            ' The getter reads straight from mDataRow and keeps no copy of its own.
            Return Data.DataRowToRecordData(mDataRow)
        End Get

        'Set Record Contents from Dictionary
        Set(ByVal value As Dictionary(Of Object, Object))

            ' Creates the row on first use, so a record with no data yet can still be filled from
            ' a dictionary.
            If mDataRow Is Nothing Then NewData()

            Data.RecordDataToDataRow(value, mDataRow)

            ' Runs after the copy, so OldId takes the ID just loaded from the dictionary.
            Me.OldId = Me.ID
            ' A WebPortalUserId still equal to the column default of 0 marks the record as new.
            ' For example, a dictionary carrying WebPortalUserId 0 gives mbIsNew True, and 57
            ' gives False.
            mbIsNew = (CInt(mDataRow("WebPortalUserId")) = 0)

            ' Deletion is derived from the date alone: any DeletedDate other than EmptyDateValue,
            ' the column default, flags the record as deleted.
            Me.RecordIsDeleted = (Me.DeletedDate <> EmptyDateValue)

        End Set

    End Property


    Protected Overrides Sub mDataTableInit()

        ' Each call replaces the table outright. The defaults set here are what a new row holds
        ' until RecordData or a setter changes them.
        mDataTable = New DataTable()
        With mDataTable

            Dim col As System.Data.DataColumn

            col = New DataColumn("WebPortalUserId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("SecurityGroupId", GetType(Integer))
            ' -1 rather than 0 is the default for the security group, so an unassigned group stays
            ' distinct from the 0 used for new ids.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("Username", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("Password", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("AccountStatus", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("Firstname", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("Surname", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("EmailAddress", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)

            ' No default is set, so a new row holds DBNull here until a value is assigned.
            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn("ASPUserId", GetType(Guid))
            col.DefaultValue = Guid.Empty
            .Columns.Add(col)
        End With

    End Sub

    ''' <summary>
    ''' Returns DataTable of All Non Deleted 'Web Portal Users' Records
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        ' Sets the condition WebPortalUserId <> -1, then reuses the filtered overload.
        Dim fltArgs As New WebPortalUser.FilterArguments()
        fltArgs.Id("<>") = -1
        Return FetchListForComboControl(fltArgs)
    End Function

    ''' <summary>
    ''' Applies the same &lt;&gt; -1 id condition as the parameterless FetchListForComboControl, but
    ''' returns separate Username, Firstname and Lastname columns.
    ''' </summary>
    Public Function FetchListForComboControlUSerFirstLast() As DataTable
        Dim fltArgs As New WebPortalUser.FilterArguments()
        fltArgs.Id("<>") = -1
        Return FetchListForComboControlUSerFirstLast(fltArgs)
    End Function

    Private Function SaveAspNetUser() As IMethodResult
        ' Delegates to WebPortalUserHelper and passes this record in.
        Return WebPortalUserHelper.SaveAspNetUser(Me)
    End Function

    ''' <summary>
    ''' ' Returns DataTable of All 'Web Portal Users' Records
    ''' </summary>
    ''' <param name="filterArgs">Filter to be applied to DataTable</param>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim strSQL As String
        Dim strGroupBy As String
        Dim strOrderBy As String
        ' Only an empty OptionalStringArgument is handled; any other value throws SystemException
        ' before any SQL is built.
        Select Case filterArgs.OptionalStringArgument

            Case ""
                strGroupBy = ""
                strOrderBy = ""
                ' Joins the names with a single space into one User column. Under SQL Server's
                ' default null handling, a NULL Firstname or Surname makes the whole User value
                ' NULL.
                strSQL = "SELECT  [dbo].[WebPortalUser].WebPortalUserId As [ID], " &
                         " [dbo].[WebPortalUser].Firstname + ' ' + [dbo].[WebPortalUser].Surname As [User] " &
                         "FROM [dbo].[WebPortalUser]"
                ' Replaces the empty ORDER BY set above, so the list is sorted by first name.
                strOrderBy = " ORDER BY dbo.WebPortalUser.FirstName ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text comes only from the conditions held in filterArgs, including any the
        ' constructor registered.
        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Dim dat = MyBase.FetchListForComboControl(filterArgs, strSQL, strWhere, strOrderBy, strGroupBy)

        ' Looks for a row with ID -1 in the result. If one is found, its User text becomes N/A; if
        ' none is found, the table is returned unchanged.
        Dim nullItem = dat.AsEnumerable.Where(Function(row) CType(row("ID"), Integer) = -1).FirstOrDefault
        If Not nullItem Is Nothing Then
            nullItem("User") = "N/A"
        End If

        Return dat
    End Function



    ''' <summary>
    ''' ' Returns DataTable of All 'Web Portal Users' Records
    ''' </summary>
    ''' <param name="filterArgs">Filter to be applied to DataTable</param>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlUSerFirstLast(filterArgs As IFilterArguments) As DataTable

        Dim strSQL As String
        Dim strGroupBy As String
        Dim strOrderBy As String
        Select Case filterArgs.OptionalStringArgument

            Case ""
                strGroupBy = ""
                strOrderBy = ""
                ' Surname is aliased as Lastname, so callers must bind to Lastname rather than
                ' Surname.
                strSQL = "SELECT  [dbo].[WebPortalUser].WebPortalUserId As [ID], " &
                         "[dbo].[WebPortalUser].Username As [Username], " &
                         " [dbo].[WebPortalUser].Firstname as [Firstname], " &
                         " [dbo].[WebPortalUser].Surname as [Lastname]" &
                         " FROM [dbo].[WebPortalUser]"
                strOrderBy = " ORDER BY dbo.WebPortalUser.FirstName ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Dim dat = MyBase.FetchListForComboControl(filterArgs, strSQL, strWhere, strOrderBy, strGroupBy)

        Dim nullItem = dat.AsEnumerable.Where(Function(row) CType(row("ID"), Integer) = -1).FirstOrDefault
        If Not nullItem Is Nothing Then
            ' Only the Username column is relabelled; Firstname and Lastname of the -1 row keep
            ' their stored values.
            nullItem("Username") = "N/A"
        End If

        Return dat
    End Function


#Region "Fetch For Sortable ComboControls (ID & UserFriendlyDescription)"


    ''' <summary>
    ''' ' Returns DataTable of All', 'Web Portal Users' Records with Firstname and Surname Properties
    ''' </summary>
    ''' <param name="filterArgs">Filter to be applied to DataTable</param>
    ''' <remarks></remarks>
    Public Function FetchSortableComboControl(filterArgs As IFilterArguments) As DataTable

        Dim strSQL As String
        Dim strGroupBy As String
        Dim strOrderBy As String
        Select Case filterArgs.OptionalStringArgument

            Case ""
                strGroupBy = ""
                strOrderBy = ""
                ' Returns Firstname and Surname under their own column names rather than a joined
                ' label.
                strSQL = "SELECT  [dbo].[WebPortalUser].WebPortalUserId As [ID], " &
                         "[dbo].[WebPortalUser].Firstname, " &
                         "[dbo].[WebPortalUser].Surname " &
                         "FROM [dbo].[WebPortalUser]"
                strOrderBy = " ORDER BY dbo.WebPortalUser.FirstName ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        ' Unlike the other two fetches, no -1 row is relabelled N/A here.
        Return MyBase.FetchListForComboControl(filterArgs, strSQL, strWhere, strOrderBy, strGroupBy)

    End Function


#End Region


#Region "Filter Arguments"


    ''' <summary>
    ''' The numbers follow the Boolean AccountStatus column, where False is 0 and True is 1.
    ''' </summary>
    Public Enum AccountStatusIndex As Integer
        Disabled = 0
        Enabled = 1
    End Enum

    ''' <summary>
    ''' Each property takes an optional SQL comparison operator, "=" by default. The setter stores
    ''' the value with its column, DbType and operator. The getter reads the stored value back, or
    ''' returns the given default when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' fltArgs.Id("&lt;&gt;") = -1 records WebPortalUserId &lt;&gt; -1. Reading Id with no
        ''' condition set yields 0.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(WebPortalUser.TABLE_NAME, "WebPortalUserId", 0)
            End Get
            Set(ByVal newValue As Integer)
                SetFilter(WebPortalUser.TABLE_NAME, "WebPortalUserId", DbType.Int32, newValue, arithOperator)
            End Set
        End Property
        Public Property SecurityGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(WebPortalUser.TABLE_NAME, "SecurityGroupId", 0)
            End Get
            Set(ByVal newValue As Integer)
                SetFilter(WebPortalUser.TABLE_NAME, "SecurityGroupId", DbType.Int32, newValue, arithOperator)
            End Set
        End Property

        Public Property Username(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(WebPortalUser.TABLE_NAME, "Username", "")
            End Get
            Set(ByVal newValue As String)
                SetFilter(WebPortalUser.TABLE_NAME, "Username", DbType.String, newValue, arithOperator)
            End Set
        End Property
        Public Property Password(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(WebPortalUser.TABLE_NAME, "Password", "")
            End Get
            Set(ByVal newValue As String)
                SetFilter(WebPortalUser.TABLE_NAME, "Password", DbType.String, newValue, arithOperator)
            End Set
        End Property
        Public Property AccountStatus(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(WebPortalUser.TABLE_NAME, "AccountStatus", False)
            End Get
            Set(ByVal newValue As Boolean)
                SetFilter(WebPortalUser.TABLE_NAME, "AccountStatus", DbType.Boolean, newValue, arithOperator)
            End Set
        End Property
        Public Property Firstname(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Filters on WebPortalUser.DISPLAY_FIELDNAME instead of a literal column name, the
                ' same constant that ToArray puts in the Firstname slot.
                Return GetFilterValue(Of String)(WebPortalUser.TABLE_NAME, WebPortalUser.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal newValue As String)
                SetFilter(WebPortalUser.TABLE_NAME, WebPortalUser.DISPLAY_FIELDNAME, DbType.String, newValue, arithOperator)
            End Set
        End Property
        Public Property Surname(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(WebPortalUser.TABLE_NAME, "Surname", "")
            End Get
            Set(ByVal newValue As String)
                SetFilter(WebPortalUser.TABLE_NAME, "Surname", DbType.String, newValue, arithOperator)
            End Set
        End Property
        Public Property EmailAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(WebPortalUser.TABLE_NAME, "EmailAddress", "")
            End Get
            Set(ByVal newValue As String)
                SetFilter(WebPortalUser.TABLE_NAME, "EmailAddress", DbType.String, newValue, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' When no condition is set this returns Date.MinValue, not the EmptyDateValue used
                ' as the DataRow default.
                Return GetFilterValue(Of Date)(WebPortalUser.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal newValue As Date)
                SetFilter(WebPortalUser.TABLE_NAME, "DeletedDate", DbType.DateTime, newValue, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange rather than a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            'Set range
            Me.SetDateRange(WebPortalUser.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(WebPortalUser.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal newValue As Date)
                SetFilter(WebPortalUser.TABLE_NAME, "CreatedDateTime", DbType.DateTime, newValue, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            'Set range
            Me.SetDateRange(WebPortalUser.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Timestamps are stored as DbType.Binary, and the getter returns Nothing when no
                ' condition is set.
                Return GetFilterValue(Of Byte())(WebPortalUser.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal newValue As Byte())
                SetFilter(WebPortalUser.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, newValue, arithOperator)
            End Set
        End Property
        Public Property AspUserId(Optional ByVal arithOperator As String = "=") As Guid
            Get
                Return GetFilterValue(Of Guid)(WebPortalUser.TABLE_NAME, "ASPUserId", Guid.Empty)
            End Get
            Set(ByVal newValue As Guid)
                SetFilter(WebPortalUser.TABLE_NAME, "ASPUserId", DbType.Guid, newValue, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Every instance registers the base class's default DeletedDate parameter for this table
        ''' before any caller sets its own conditions.
        ''' </summary>
        Sub New()
            MyBase.New()
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class
#End Region

#Region "Tablename & Fieldnames"


    ''' <summary>
    ''' Every FilterArguments property uses this name to tag its condition, and it matches the FROM
    ''' clause of each SELECT in this file.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[WebPortalUser]"

    Public Class FieldNames
        ''' <summary>
        ''' Id and WebPortalUserId name the same column, so either one can be used in lookups.
        ''' </summary>
        Public Const Id As String = "WebPortalUserId"
        Public Const WebPortalUserId As String = "WebPortalUserId"
        Public Const SecurityGroupId As String = "SecurityGroupId"
        Public Const Username As String = "Username"
        Public Const Password As String = "Password"
        Public Const AccountStatus As String = "AccountStatus"
        Public Const Firstname As String = "Firstname"
        Public Const Surname As String = "Surname"
        Public Const EmailAddress As String = "EmailAddress"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' The constant keeps the database casing ASPUserId, while the member name is AspUserId.
        ''' </summary>
        Public Const AspUserId As String = "ASPUserId"

        ''' <summary>
        ''' Must stay identical to the text returned by GetOpenRecordSelect.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  WebPortalUserId, SecurityGroupId, Username, Password, AccountStatus, Firstname, Surname, EmailAddress, DeletedDate, CreatedDateTime, ConcurTimeStamp, ASPUserId FROM [dbo].[WebPortalUser]"

        ''' <summary>
        ''' Returns twelve names in the order of OpenRecordSelect. The id entry is a literal, and
        ''' the Firstname slot uses DISPLAY_FIELDNAME instead of the Firstname constant.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"WebPortalUserId",
                                 SecurityGroupId, Username, Password,
                                 AccountStatus, WebPortalUser.DISPLAY_FIELDNAME,
                                 Surname, EmailAddress, DeletedDate,
                                 CreatedDateTime, ConcurTimeStamp, AspUserId}
        End Function
    End Class
#End Region

End Class
