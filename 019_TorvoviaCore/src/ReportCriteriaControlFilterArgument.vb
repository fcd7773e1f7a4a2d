' Holds one set of saved report criteria: its filter arguments as xml in SettingsXml, two layout
' xml fields, the user or user group it belongs to, and an owner with a lock. Fields are read and
' written on mDataRow, and the record itself is opened and saved by the base class. SetFilterArgs
' and GetFilterArgs turn an IFilterArguments into SettingsXml and back. IsCurrentUserAllowedToEdit
' decides who may change the criteria from Locked, AppUserOwnerId and the session's user. The list
' and count helpers pick criteria by their report criteria control ID, within a deleted-date
' limit.
Imports System.Data.Common
Imports Torvovia.Interfaces

''' <summary>
''' Criteria saved for a report criteria control: a name and description, the filter arguments as xml and the grid
''' layouts, for one user or user group.
''' </summary>
Partial Public Class ReportCriteriaControlFilterArgument
    Inherits BaseTableBusinessClass

#Region "Class Constants"
    Public Const ClassNameToText As String = "Report Criteria Control Filter Argument"
    Public Const TABLE_NAME As String = "[Core].[ReportCriteriaControlFilterArgument]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "ReportCriteriaControlFilterArgumentID"
    Public Const DISPLAY_FIELDNAME As String = "CriteriaName"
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
    ''' <summary>
    ''' Unlike the other getters, this one casts without a fallback, so the column must hold a Guid.
    ''' A new row starts with Guid.Empty (see mDataTableInit).
    ''' </summary>
    Public Property ReportCriteriaControlId As Guid
        Get
            Return CType(mDataRow("ReportCriteriaControlID"), Guid)
        End Get
        Set(value As Guid)
            mDataRow("ReportCriteriaControlID") = value
        End Set
    End Property
    Public Property CriteriaName As String
        Get
            Return Data.Nz(mDataRow("CriteriaName"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("CriteriaName") = value
        End Set
    End Property
    Public Property CriteriaDescription As String
        Get
            Return Data.Nz(mDataRow("CriteriaDescription"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("CriteriaDescription") = value
        End Set
    End Property
    ''' <summary>
    ''' An AppUserId of 0 means the criteria belong to no user, and the report menu tree query
    ''' (SQL_ReportMenuControlTreeDataSource) lists such criteria to everyone.
    ''' </summary>
    Public Property AppUserId As Integer
        Get
            Return Data.Nz(mDataRow("AppUserId"), 0)
        End Get
        Set(value As Integer)
            mDataRow("AppUserId") = value
        End Set
    End Property
    Public Property AppUserGroupId As Integer
        Get
            Return Data.Nz(mDataRow("AppUserGroupId"), 0)
        End Get
        Set(value As Integer)
            mDataRow("AppUserGroupId") = value
        End Set
    End Property
    Public Property SettingsXml As String
        Get
            Return Data.Nz(mDataRow("SettingsXml"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("SettingsXml") = value
        End Set
    End Property
    Public Property GridLayoutXml As String
        Get
            Return Data.Nz(mDataRow("GridLayoutXml"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("GridLayoutXml") = value
        End Set
    End Property
    Public Property PivotGridLayoutXml As String
        Get
            Return Data.Nz(mDataRow("PivotGridLayoutXml"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("PivotGridLayoutXml") = value
        End Set
    End Property
    ''' <summary>
    ''' IsCurrentUserAllowedToEdit compares this field with the session's user when the criteria are
    ''' locked.
    ''' </summary>
    Public Property AppUserOwnerId As Integer
        Get
            Return Data.Nz(mDataRow("AppUserOwnerId"), 0)
        End Get
        Set(value As Integer)
            mDataRow("AppUserOwnerId") = value
        End Set
    End Property
    Public Property Locked As Boolean
        Get
            Return Data.Nz(mDataRow("Locked"), False)
        End Get
        Set(value As Boolean)
            mDataRow("Locked") = value
        End Set
    End Property
    Public Property DateLastModified As Date
        Get
            Return Data.Nz(mDataRow("DateLastModified"), EmptyDateValue)
        End Get
        Set(value As Date)
            mDataRow("DateLastModified") = value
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
    Public ReadOnly Property CreatedDateTime As Date
        Get
            Return Data.Nz(mDataRow("CreatedDateTime"), Date.MinValue)
        End Get
    End Property
#End Region

#Region "Filter Arguments"
    ''' <summary>
    ''' Stores the criteria's filter arguments as xml.
    ''' </summary>
    Public Sub SetFilterArgs(ByVal filterArgs As IFilterArguments)
        ' Nothing is stored as an empty string, so GetFilterArgs reads back whatever SettingsXml
        ' then holds.
        SettingsXml = If(filterArgs Is Nothing, String.Empty, filterArgs.SaveToXML())
    End Sub
    ''' <summary>
    ''' The stored filter arguments, or Nothing when none are stored.
    ''' </summary>
    Public Function GetFilterArgs() As Torvovia.Core.FilterArguments
        Return BaseFilterArguments.LoadFromXML(SettingsXml)
    End Function
#End Region

#Region "Access"
    ''' <summary>
    ''' Unlocked criteria may be changed by anyone; locked ones only by their owner or an administrator.
    ''' </summary>
    Public Function IsCurrentUserAllowedToEdit() As Boolean
        ' For example, locked criteria owned by user 12 can be edited by user 12 or by an
        ' administrator, but not by user 15 who is not an administrator. The session's AppUserId
        ' goes through CInt before the comparison.
        Return Not Locked OrElse AppUserOwnerId = CInt(mSysArgs.AppUserId) OrElse mSysArgs.IsAdminUser
    End Function
#End Region

#Region "Lists"
    ''' <summary>
    ''' deletedAfter is passed on to ListByField unchanged. The security map lists pass Now in this
    ''' position.
    ''' </summary>
    Public Function ListAsReportCriteriaControlFilterArgumentsByReportCriteriaControlId(ByVal reportCriteriaControlId As Guid, ByVal deletedAfter As Date) As List(Of ReportCriteriaControlFilterArgument)
        Return ListByField(Of ReportCriteriaControlFilterArgument)("ReportCriteriaControlID", reportCriteriaControlId, deletedAfter)
    End Function
    Public Function FetchListForComboControlByReportCriteriaControlId(ByVal reportCriteriaControlId As Guid, ByVal deletedDate As Date) As DataTable
        ' The filter keeps rows of the given control whose DeletedDate is at or after deletedDate.
        ' For example, passing Now leaves out criteria whose deleted date has already passed.
        Dim filterArgs As New FilterArguments
        filterArgs.ReportCriteriaControlID = reportCriteriaControlId
        filterArgs.DeletedDate(">=") = deletedDate
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Overrides Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' A row counts as unique by its control ID and CriteriaName together. Two criteria with
        ' the same name clash only under the same report criteria control.
        Return Data.IsRecordUniqueInDataTable(datTable, row, GetMappedFieldNames({"ReportCriteriaControlID", DISPLAY_FIELDNAME}))
    End Function
    Public Function RecordCountByReportCriteriaControlId(ByVal reportCriteriaControlId As Guid, ByVal deletedAfter As Date) As Integer
        ' The count uses the same field and deletedAfter limit as the list method above.
        Return RecordCountByField("ReportCriteriaControlID", reportCriteriaControlId, deletedAfter)
    End Function
#End Region

#Region "Data Table"
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable(TABLE_NAME)
        ' Both the key and ReportCriteriaControlID are Guids. ConcurTimeStamp is a byte array with
        ' no default.
        TypedDataSetSupport.AddColumns(mDataTable, TABLE_NAME, PRIMARY_KEY_FIELDNAME, GetType(Guid), "ReportCriteriaControlID", GetType(Guid), "CriteriaName", GetType(String), "CriteriaDescription", GetType(String), "AppUserId", GetType(Integer), "AppUserGroupId", GetType(Integer), "SettingsXml", GetType(String), "GridLayoutXml", GetType(String), "PivotGridLayoutXml", GetType(String), "AppUserOwnerId", GetType(Integer), "Locked", GetType(Boolean), "DateLastModified", GetType(Date), "DeletedDate", GetType(Date), "CreatedDateTime", GetType(Date), "ConcurTimeStamp", GetType(Byte()))
        ' The key starts as Guid.Empty on a new row.
        mDataTable.Columns("ReportCriteriaControlFilterArgumentID").DefaultValue = Guid.Empty
        mDataTable.Columns("ReportCriteriaControlID").DefaultValue = Guid.Empty
        mDataTable.Columns("CriteriaName").DefaultValue = String.Empty
        mDataTable.Columns("CriteriaDescription").DefaultValue = String.Empty
        mDataTable.Columns("AppUserId").DefaultValue = 0
        mDataTable.Columns("AppUserGroupId").DefaultValue = 0
        mDataTable.Columns("SettingsXml").DefaultValue = String.Empty
        mDataTable.Columns("GridLayoutXml").DefaultValue = String.Empty
        mDataTable.Columns("PivotGridLayoutXml").DefaultValue = String.Empty
        mDataTable.Columns("AppUserOwnerId").DefaultValue = 0
        mDataTable.Columns("Locked").DefaultValue = False
        ' Both dates start at EmptyDateValue. Under the "> GETDATE()" test of the menu tree query,
        ' a criteria row is listed only while its DeletedDate lies in the future.
        mDataTable.Columns("DateLastModified").DefaultValue = EmptyDateValue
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
    ''' These filters cover the control, the user, the user group and the deleted date.
    ''' FetchListForComboControlByReportCriteriaControlId sets the first and the last.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Property ReportCriteriaControlID(Optional ByVal arithOperator As String = "=") As Guid
            Get
                Return GetFilterValue(Of Guid)(TABLE_NAME, "ReportCriteriaControlID", Guid.Empty)
            End Get
            Set(value As Guid)
                SetFilter(TABLE_NAME, "ReportCriteriaControlID", DbType.Guid, value, arithOperator)
            End Set
        End Property
        Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AppUserId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property AppUserGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AppUserGroupId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "AppUserGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing for a Date is Date.MinValue, so that value comes back when no
                ' DeletedDate filter was set.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
    End Class
#End Region
End Class
