' Defines the LayoutRegistry business object's storage and filtering: a one-row DataTable schema
' with per-column defaults, the SQL used to list and open rows of [Core].[LayoutRegistry], and a
' FilterArguments class that turns typed values plus an operator into filter entries keyed by
' table and column. NewCommon sets the readable class name and turns off deleted-date handling.
' mDataTableInit builds the columns that the property accessors read and write through mDataRow.
' RecordData moves a dictionary into and out of that row and recomputes whether the record is new,
' while UpdateBaseDataRow copies matching columns in from another row.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Data.SqlClient
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel.DataAnnotations

Imports System.Collections.Generic
Imports System.Linq
Imports Torvovia.Interfaces
Partial Public Class LayoutRegistry
  Inherits BaseBusinessClass
#Region "Class Constants"
  ''' <summary>
  ''' Assigned to ClassNameAsWords in NewCommon.
  ''' </summary>
  Public Const ClassNameToText As String = "Layout Registry"
  ''' <summary>
  ''' Passed as the first argument to every filter getter and setter, so each filter entry is tied
  ''' to this table.
  ''' </summary>
  Public Const TABLE_NAME As String = "[Core].[LayoutRegistry]"
  ''' <summary>
  ''' Names the column that identifies a record for display; it is reused as the list sort key, a
  ''' DataTable column name, a filter field and a property-map key.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "LayoutBranchName"
  ''' <summary>
  ''' Aliases columns to spaced captions for list output; unlike GetOpenRecordSelect it leaves out
  ''' CreatedDateTime and ConcurTimeStamp.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT LayoutRegistryID, AppUserID AS [App User ID], LayoutBranchName AS [Layout Branch Name], LayoutKey AS [Layout Key], LayoutName AS [Layout Name], LayoutXML AS [Layout XML], IsPrivate AS [Is Private], IsLockedToUser AS [Is Locked To User], LastUpdatedDateTime AS [Last Updated Date Time], LastUpdatedByAppUserID AS [Last Updated By App User ID] FROM [Core].[LayoutRegistry]"
  ''' <summary>
  ''' Starts with a space so it can be appended directly after LIST_SQL.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LayoutBranchName"
#End Region

#Region "Filter Class"

  ''' <summary>
  ''' The LayoutRegistry.FilterArguments class is used by the FilterArg variable for the
  ''' various LayoutRegistry.ListAsCollection, RecordExists and RecordCount methods.
  ''' </summary>
  ''' <remarks>
  ''' Visual Studio's intellisense can be used with FilterArg to enter/view the field
  ''' names which can be used to filter the results.
  ''' FilterArg also exposes a number of properties and functions which can be
  ''' overridden to modify the behavior of the FilterArguments when developing business
  ''' rules.
  ''' </remarks>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Being the default property, FilterArg("=") = 5 sets a LayoutRegistryID filter; unlike the
    ''' other properties, the operator here has to be given. The getter ignores the operator and
    ''' passes 0 as the fallback value for the column.
    ''' </summary>
    Public Default Property Id(ByVal arithOperator As String) As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "LayoutRegistryID", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "LayoutRegistryID", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' The operator defaults to "=", so FilterArg.AppUserID = 7 filters on equality, while
    ''' FilterArg.AppUserID("&gt;") = 7 uses the given operator instead.
    ''' </summary>
    Public Property AppUserID(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "AppUserID", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "AppUserID", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Goes through DISPLAY_FIELDNAME so the filtered column stays in step with the display column
    ''' constant.
    ''' </summary>
    Public Property LayoutBranchName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal Value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
      End Set
    End Property
    Public Property LayoutKey(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "LayoutKey", "")
      End Get
      Set(ByVal Value As String)
        SetFilter(TABLE_NAME, "LayoutKey", DbType.String, Value, arithOperator)
      End Set
    End Property
    Public Property LayoutName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "LayoutName", "")
      End Get
      Set(ByVal Value As String)
        SetFilter(TABLE_NAME, "LayoutName", DbType.String, Value, arithOperator)
      End Set
    End Property
    Public Property LayoutXML(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "LayoutXML", "")
      End Get
      Set(ByVal Value As String)
        SetFilter(TABLE_NAME, "LayoutXML", DbType.String, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Boolean filters pass False as their fallback value.
    ''' </summary>
    Public Property IsPrivate(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "IsPrivate", False)
      End Get
      Set(ByVal Value As Boolean)
        SetFilter(TABLE_NAME, "IsPrivate", DbType.Boolean, Value, arithOperator)
      End Set
    End Property
    Public Property IsLockedToUser(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "IsLockedToUser", False)
      End Get
      Set(ByVal Value As Boolean)
        SetFilter(TABLE_NAME, "IsLockedToUser", DbType.Boolean, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Passing Nothing for a Date gives Date.MinValue as the fallback.
    ''' </summary>
    Public Property LastUpdatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(TABLE_NAME, "LastUpdatedDateTime", Nothing)
      End Get
      Set(ByVal Value As Date)
        SetFilter(TABLE_NAME, "LastUpdatedDateTime", DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Sets both bounds of a LastUpdatedDateTime range in one SetDateRange call.
    ''' </summary>
    Public Sub LastUpdatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "LastUpdatedDateTime", fromDate, toDate)
    End Sub
    Public Property LastUpdatedByAppUserID(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "LastUpdatedByAppUserID", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "LastUpdatedByAppUserID", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' CreatedDateTime can be filtered on even though LIST_SQL does not return it.
    ''' </summary>
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(ByVal Value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
    ''' <summary>
    ''' Filters on the raw row-version bytes as DbType.Binary; the fallback is a null array.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal Value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Use the DeletedDate property of FilterArgs to filter
    ''' the returned collection of LayoutRegistry objects
    ''' by their DeletedDate field.
    ''' </summary>
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' The getter always returns Date.MinValue and the setter is empty, so assigning this
        ' property records no filter; this matches UsesDeletedDate = False.
        Return Nothing
      End Get
      Set(ByVal Value As Date)
      End Set
    End Property

    ''' <summary>
    ''' Nothing to set up beyond what the base class does.
    ''' </summary>
    Public Sub New()
    End Sub

  End Class ' FilterArguments

#End Region

#Region "Collection Class"

#End Region

#Region "New Overrides"

  ''' <summary>
  ''' These assignments come after the base call, so they take precedence over anything the base
  ''' sets for the same members.
  ''' </summary>
  Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction) ' Always call this first, so ClassName is initialized

    ClassNameAsWords = ClassNameToText
    ' The table has no deleted-date column, and both DeletedDate properties are stubs.
    UsesDeletedDate = False
  End Sub

#End Region

#Region "Record Data Via XML"

  ''' <summary>
  ''' Returns all twelve columns in the same order as mDataTableInit, including CreatedDateTime and
  ''' ConcurTimeStamp, which the list query omits.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  LayoutRegistryID, AppUserID, LayoutBranchName, LayoutKey, LayoutName, LayoutXML, IsPrivate, IsLockedToUser, LastUpdatedDateTime, LastUpdatedByAppUserID, CreatedDateTime, ConcurTimeStamp " &
             "FROM [Core].[LayoutRegistry]"
  End Function

  ''' <summary>
  ''' The getter converts the current row into a dictionary; the setter writes a dictionary into the
  ''' row.
  ''' </summary>
  Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
      ' NewData is called first when no row exists yet, so a dictionary can be loaded into an
      ' object that was never opened.
      If mDataRow Is Nothing Then NewData()
      Data.RecordDataToDataRow(value, mDataRow)
      ' OldId is captured after loading, so it holds the ID the dictionary brought in.
      OldId = Me.ID
      ' An ID of 0, the column default, marks the record as new; for example, a dictionary
      ' carrying LayoutRegistryID 42 leaves mbIsNew False.
      mbIsNew = CInt(mDataRow("LayoutRegistryID")) = 0
    End Set
  End Property

#End Region

#Region "Data Fields, Constants and Enums etc..."

  ''' <summary>
  ''' Column names must match GetOpenRecordSelect, GetPropertysFieldName and FieldNames.ToArray,
  ''' because rows and dictionaries are matched by name.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    Dim column As DataColumn

    mDataTable = New DataTable()

    With mDataTable

      ' A default of 0 is what RecordData reads as "new record".
      column = New DataColumn("LayoutRegistryID", GetType(System.Int32))
      column.DefaultValue = 0
      .Columns.Add(column)
      column = New DataColumn("AppUserID", GetType(System.Int32))
      ' -1 means no user; the AppUser property treats -1 by calling AddNew instead of opening a
      ' record.
      column.DefaultValue = -1
      .Columns.Add(column)
      column = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
      column.DefaultValue = ""
      .Columns.Add(column)
      column = New DataColumn("LayoutKey", GetType(System.String))
      column.DefaultValue = ""
      .Columns.Add(column)
      column = New DataColumn("LayoutName", GetType(System.String))
      column.DefaultValue = ""
      .Columns.Add(column)
      column = New DataColumn("LayoutXML", GetType(System.String))
      ' Defaults to DBNull rather than "", which is why the LayoutXML getter checks IsDBNull.
      column.DefaultValue = System.DBNull.Value
      .Columns.Add(column)
      column = New DataColumn("IsPrivate", GetType(System.Boolean))
      column.DefaultValue = False
      .Columns.Add(column)
      column = New DataColumn("IsLockedToUser", GetType(System.Boolean))
      column.DefaultValue = False
      .Columns.Add(column)
      column = New DataColumn("LastUpdatedDateTime", GetType(System.DateTime))
      ' Shared empty-date constant used in place of a real update time on new rows.
      column.DefaultValue = Interfaces.Constants.EmptyDateValue
      .Columns.Add(column)
      column = New DataColumn("LastUpdatedByAppUserID", GetType(System.Int32))
      column.DefaultValue = -1
      .Columns.Add(column)
      ' Has no default, so a new row holds DBNull here, which the CreatedDateTime getter maps to
      ' Date.MinValue.
      column = New DataColumn("CreatedDateTime", GetType(System.DateTime))
      .Columns.Add(column)
      ' Byte-array row version; the getter checks for DBNull before casting.
      column = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
      column.DefaultValue = Nothing
      .Columns.Add(column)

    End With
  End Sub

  ''' <summary>
  ''' Updates the data row of the Base Class
  ''' </summary>
  ''' <remarks>
  ''' This method will update and base class field that exists in the derived class
  ''' </remarks>
  Public Sub UpdateBaseDataRow(ByVal dr As DataRow)
    ' Copies values by column name from the other row's table, so the two tables need not share a
    ' schema.
    For Each col As DataColumn In dr.Table.Columns
      Select Case col.ColumnName
        ' These three keep their current values; ConcurTimeStamp is preserved as well, not only
        ' the ID and creation time.
        Case "LayoutRegistryID", "CreatedDateTime", "ConcurTimeStamp"
          ' Leave Id & CreatedDateTime alone
        Case Else
          ' IndexOf returns -1 for a column this row lacks, and such columns are skipped.
          If mDataRow.Table.Columns.IndexOf(col.ColumnName) > -1 Then
            mDataRow.Item(col.ColumnName) = dr.Item(col.ColumnName)
          End If
      End Select
    Next
  End Sub

#End Region


#Region "Write Methods"

#End Region

End Class ' LayoutRegistry
