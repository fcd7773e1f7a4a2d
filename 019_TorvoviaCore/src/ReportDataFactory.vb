' Builds filter criteria for three reporting views (the error log, the application log and
' application metrics) and runs the SELECT queries that read them into DataTables. Callers fill
' one of the nested criteria classes, which derive from FilterArguments, through its typed
' properties and Set methods. They then pass it to the matching Get...DataSource function, which
' gets a WHERE text from Data.CreateWhereFromArrayList, builds a command with Data.CreateCommand
' and executes it, optionally inside a caller's DbTransaction. The Get...DataSourceByColumn
' functions return the distinct, sorted values of one column. A Shared delegate property holds the
' routine that resolves dynamic date parameters; InitHandler, called directly or through
' CallSharedInitHandler, must set it before RequestSetDynamicFilterParameterValue runs, or that
' call throws.
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports System.Data.Common

''' <summary>
''' The two interface methods on an instance only forward to Shared members. Any instance, however
''' it was created, therefore reads and writes the same handler state as every other instance.
''' </summary>
Public Class ReportDataFactory
  Implements IReportDataFactory

    ''' <summary>
    ''' Signature the dynamic-filter handler must match: the criteria object that owns the filter
    ''' comes first, and the arguments describing the parameter to resolve come second.
    ''' </summary>
    Public Delegate Sub SetDynamicFilterParameterValueCallback(sender As FilterArguments, e As SetDynamicFilterParameterValueArgs)
    ''' <summary>
    ''' Shared, so one value exists for the whole process and all instances see it. It starts as
    ''' Nothing until InitHandler assigns it, and a later assignment replaces the earlier one rather
    ''' than adding to it.
    ''' </summary>
    Public Shared Property SetDynamicFilterParameterValueHandler As SetDynamicFilterParameterValueCallback

  ''' <summary>
  ''' Allows for setting event or delegate from with an object.  This is done from a class so the method GUI is connected to does NOT have be Shared.
  ''' </summary>
  Public Sub CallSharedInitHandler() Implements IReportDataFactory.CallSharedInitHandler
    ' Lets code that only holds the IReportDataFactory interface trigger the Shared initialisation
    ' without referring to this class by name.
    ReportDataFactory.InitHandler()
  End Sub

  ''' <summary>
  ''' The method (in this class) is a Shared method, but the GUI code connected to the method is not
  ''' </summary>
  Public Shared Sub InitHandler()
    ' Plain assignment, not AddHandler. Calling this twice leaves exactly one target, and it
    ' overwrites any other routine that outside code stored in the property.
    ReportDataFactory.SetDynamicFilterParameterValueHandler = AddressOf ReportDataFactory.SetDynamicFilterParameterValue
  End Sub

  Public Sub CallSharedSetDynamicFilterParameterValue(sender As FilterArguments, e As SetDynamicFilterParameterValueArgs) Implements IReportDataFactory.CallSharedSetDynamicFilterParameterValue
    ' Goes straight to the resolving routine and does not read
    ' SetDynamicFilterParameterValueHandler. It therefore works even when InitHandler has never
    ' run and ignores any replacement routine stored in the property.
    ReportDataFactory.SetDynamicFilterParameterValue(sender, e)
  End Sub

  Public Shared Sub RequestSetDynamicFilterParameterValue(sender As FilterArguments, e As SetDynamicFilterParameterValueArgs)
    ' Fails fast with a descriptive message instead of a NullReferenceException from Invoke when
    ' the initialisation step was skipped.
    If ReportDataFactory.SetDynamicFilterParameterValueHandler Is Nothing Then
      Throw New NotImplementedException("Dev Message: ReportDataFactory.SetDynamicFilterParameterValueHandler Is NOT set, this is usually done in your call to ReportCriteriaManager.InitHandler in your UI namespace.")
    End If
    ' Runs whatever routine is currently stored, synchronously, with the same sender and argument
    ' objects. Changes that routine makes to e are visible to the caller after this returns.
    ReportDataFactory.SetDynamicFilterParameterValueHandler.Invoke(sender, e)
  End Sub

  Public Shared Sub SetDynamicFilterParameterValue(sender As FilterArguments, e As SetDynamicFilterParameterValueArgs)
    ' Only date-style dynamic parameters are resolved here; all the work is passed to
    ' DynamicDateParameterInfo with the arguments unchanged.
    DynamicDateParameterInfo.SetDynamicDateFilterParameterValue(sender, e)
  End Sub

  ''' <summary>
  ''' Criteria for the error-log view. Every filter it sets names ViewTableName as the table and a
  ''' FieldNames constant as the column, and GetErrorLogReportDataSource turns the collected filters
  ''' into its WHERE text.
  ''' </summary>
  Public Class ErrorLogReportCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' The same view name also appears as a literal inside GetErrorLogReportDataSourceByColumn and
    ''' GetErrorLogReportDataSource, so a rename has to change all three places.
    ''' </summary>
    Public Const ViewTableName As String = "Core.vw_ErrorLog"

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Alternate constructor
    ''' </summary>
    Public Sub New(args As FilterArguments)
      ' VB inserts an implicit call to the parameterless base constructor before this line, so the
      ' base object is set up first and then filled from the given arguments.
      Me.LoadFromBaseArgs(args)
    End Sub

    ''' <summary>
    ''' Column names in Core.vw_ErrorLog. The Set methods and property setters also pass the same
    ''' constant as the last SetFilter argument, so the column name doubles as the parameter name.
    ''' </summary>
    Public Class FieldNames
      Public Const AppUserId As String = "AppUserId"
      Public Const LogonName As String = "LogonName"
      Public Const AppUserName As String = "AppUserName"
      Public Const ErrorTime As String = "ErrorTime"
      Public Const UserName As String = "UserName"
      Public Const MachineName As String = "MachineName"
      Public Const ApplicationVersion As String = "ApplicationVersion"
      Public Const ExceptionType As String = "ExceptionType"
      Public Const ErrorMessage As String = "ErrorMessage"
      Public Const StackTraceText As String = "StackTraceText"
      Public Const Submitted As String = "Submitted"
    End Class

    ''' <summary>
    ''' The caller supplies the display text. For example, value 12, description "Smith" and the
    ''' default operator give the text "App User= Smith", while the property setter below would give
    ''' "App User = 12".
    ''' </summary>
    Public Sub SetAppUserId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.AppUserId, DbType.Int32, value, arithOperator, "App User" & arithOperator & " " & description, FieldNames.AppUserId)
    End Sub

    ''' <summary>
    ''' DisplayName and UIHint are the standard System.ComponentModel and DataAnnotations
    ''' attributes, giving the caption "App User" and the hint "DDLAppUsers" to any UI that reads
    ''' them. The other two attributes are passed the same view and column as the filter calls.
    ''' </summary>
    <System.ComponentModel.DisplayName("App User")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLAppUsers")>
    <RadPropertyKey(ViewTableName, "AppUserId")>
    <RadListFilter(True, 0)>
    Public Property AppUserId(Optional arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no AppUserId filter is stored. The getter ignores its arithOperator
        ' argument; only the setter uses it.
        Return Me.GetFilterValue(Of Integer)(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.AppUserId, 0)
      End Get
      Set(value As Integer)
        ' Stores the value with the chosen operator. For example, setting AppUserId(">") = 7
        ' passes ">" and the text "App User > 7".
        Me.SetFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.AppUserId, DbType.Int32, value, arithOperator, "App User " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.AppUserId)
      End Set
    End Property

    ''' <summary>
    ''' Builds a new AppUser and fetches its combo list on every read; nothing is cached in this
    ''' class.
    ''' </summary>
    Public ReadOnly Property AppUser_DataSource As DataTable
      Get
        ' mSysArgs comes from the base class and is not set by either constructor here. Until it
        ' is available, the property returns Nothing rather than querying.
        If mSysArgs Is Nothing Then
          Return Nothing
        End If
        Return (New AppUser(mSysArgs)).FetchListForComboControl()
      End Get
    End Property

    ''' <summary>
    ''' Multi-value view of the same AppUserId filter that the single-value AppUserId property
    ''' reads, so writing one replaces what the other returns.
    ''' </summary>
    Public Property AppUserIds As System.Collections.Generic.List(Of Object)
      Get
        Dim filterParameter As FilterParameter = Me.GetFilterParameter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.AppUserId)
        ' No stored filter yields an empty list rather than Nothing, so callers can loop over the
        ' result without a null check.
        If filterParameter Is Nothing Then
          Return New System.Collections.Generic.List(Of Object)()
        End If
        Dim list As System.Collections.Generic.List(Of Object) = New System.Collections.Generic.List(Of Object)()
        ' A list value is copied item by item. For example, a stored value {3, 8} returns {3, 8},
        ' and a single stored 5 falls to the Else branch and returns {5}. A String is not an
        ' IList, so a string value is also wrapped as one item.
        If TypeOf filterParameter.FieldValue Is IList Then
          For Each obj2 In CType(filterParameter.FieldValue, IList)
            list.Add(obj2)
          Next
        Else
          list.Add(filterParameter.FieldValue)
        End If
        ' A new list is built on each read, so adding to or removing from it does not change the
        ' stored filter; assign the whole list back through the setter instead.
        Return list
      End Get
      Set(values As System.Collections.Generic.List(Of Object))
        ' Unlike SetAppUserIds, this passes neither a display text nor a parameter name. Use
        ' SetAppUserIds when the criteria text shown to users matters.
        Me.SetFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.AppUserId, DbType.Int32, values, "=")
      End Set
    End Property

    ''' <summary>
    ''' values carries the ids used in the query, and codes carries the matching labels used only in
    ''' the display text. The two lists are not checked against each other for length or order.
    ''' </summary>
    Public Sub SetAppUserIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
      Dim filterText As String = String.Empty
      If codes IsNot Nothing Then
        ' String.Join calls ToString on each item. For example, codes {"Ann", "Bob"} gives "Ann,
        ' Bob", and an empty list gives "".
        filterText = String.Join(", ", codes)
        ' Only a non-empty join is wrapped, so "Ann, Bob" becomes "App User = (Ann, Bob)". Nothing
        ' or empty codes leave the text as String.Empty.
        If Len(filterText) > 0 Then
          filterText = "App User = (" & filterText & ")"
        End If
      End If
      ' Passes the whole list as one value with "=". The getter above relies on this when it
      ' unpacks an IList back into separate ids.
      Me.SetFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.AppUserId, DbType.Int32, values, "=", filterText, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.AppUserId)
    End Sub

    ''' <summary>
    ''' String filters follow the integer pattern with DbType.String. The operator is passed through
    ''' unchecked, so whatever text the caller gives, such as "LIKE", reaches SetFilter as is.
    ''' </summary>
    Public Sub SetLogonName(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.LogonName, DbType.String, value, arithOperator, "Logon Name" & arithOperator & " " & description, FieldNames.LogonName)
    End Sub

    Public Property LogonName(Optional arithOperator As String = "=") As String
      Get
        ' An absent filter reads as String.Empty, so a filter stored with an empty string cannot
        ' be told apart from no filter through this property.
        Return Me.GetFilterValue(Of String)(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.LogonName, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.LogonName, DbType.String, value, arithOperator, "Logon Name " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.LogonName)
      End Set
    End Property

    Public Sub SetAppUserName(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.AppUserName, DbType.String, value, arithOperator, "App User Name" & arithOperator & " " & description, FieldNames.AppUserName)
    End Sub

    ''' <summary>
    ''' Same read and write pattern as LogonName, applied to the AppUserName column.
    ''' </summary>
    Public Property AppUserName(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.AppUserName, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.AppUserName, DbType.String, value, arithOperator, "App User Name " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.AppUserName)
      End Set
    End Property

    ''' <summary>
    ''' Sets a single-point comparison on ErrorTime. Ranges use SetErrorTimeDateRange or the From
    ''' and To properties below, which pass their own parameter names.
    ''' </summary>
    Public Sub SetErrorTime(value As Date, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.ErrorTime, DbType.DateTime, value, arithOperator, "Error Time" & arithOperator & " " & description, FieldNames.ErrorTime)
    End Sub

    Public Property ErrorTime(Optional arithOperator As String = "=") As Date
      Get
        ' Nothing for a Date is Date.MinValue, so an unset filter reads as that value here. The
        ' From and To getters use EmptyDateValue as their default instead.
        Return Me.GetFilterValue(Of Date)(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime, Nothing)
      End Get
      Set(value As Date)
        ' Convert.ToString on a Date follows the current culture, so the display text can differ
        ' between machines for the same stored value.
        Me.SetFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime, DbType.DateTime, value, arithOperator, "Error Time " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime)
      End Set
    End Property

    ''' <summary>
    ''' Grouped list of the ErrorTime values in the view, captioned "Error Time". Like the other
    ''' data sources it returns Nothing while mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property ErrorTime_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        End If
        Return Data.GetDataTableGroupedByFieldName(mSysArgs, ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime, "Error Time")
      End Get
    End Property
    ''' <summary>
    ''' Asks the base class whether ErrorTime holds a dynamic (relative) date parameter instead of a
    ''' fixed value.
    ''' </summary>
    Public Function HasDynamicErrorTime() As Boolean
      Return Me.HasDynamicParameter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime)
    End Function

    ''' <summary>
    ''' Exchanges the dynamic type id as a string. The get returns String.Empty when ErrorTime has
    ''' no dynamic parameter, so "" means "not dynamic" to callers.
    ''' </summary>
    Public Property ErrorTimeDynamicParameterTypeID As String
      Get
        Dim dynamicFilterParameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime)
        If dynamicFilterParameter Is Nothing Then
          Return String.Empty
        End If
        Return dynamicFilterParameter.DynamicParameterTypeID
      End Get
      Set(value As String)
        ' Stored with DbType.DateTime. Resolving the id to actual dates is the job of the routine
        ' behind SetDynamicFilterParameterValueHandler.
        Me.SetDynamicFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime, DbType.DateTime, value, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime)
      End Set
    End Property
    ''' <summary>
    ''' Sets both bounds in one call. Each bound gets its own display text, "&gt;=" for the start
    ''' and "&lt;=" for the end, with the date formatted by ToShortDateString under the current
    ''' culture.
    ''' </summary>
    Public Sub SetErrorTimeDateRange(fromDate As Date, toDate As Date)
      Me.SetDateRange(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime, fromDate, toDate, "Error Time >= " & fromDate.ToShortDateString(), "Error Time <= " & toDate.ToShortDateString())
    End Sub

    Public Property FromErrorTime As Date
      Get
        ' The field name and the from-parameter name are passed separately, as in the AppLog and
        ' metrics From/To accessors.
        Return Me.GetFilterValue(Of Date)(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime, Me.GetFromParameterName(ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime), EmptyDateValue)
      End Get
      Set(value As Date)
        ' Fixes the operator to ">=" whatever the caller wants. The value is stored under the
        ' from-parameter name for ErrorTime rather than the plain field name.
        Me.SetFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime, DbType.DateTime, value, ">=", "Error Time >= " & value.ToShortDateString(), Me.GetFromParameterName(ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime))
      End Set
    End Property

    Public Property ToErrorTime As Date
      Get
        ' Mirrors FromErrorTime. Apart from its "<=" operator, only the parameter name from
        ' GetToParameterName tells the upper bound apart from the lower one on the same column.
        Return Me.GetFilterValue(Of Date)(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime, Me.GetToParameterName(ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime), EmptyDateValue)
      End Get
      Set(value As Date)
        Me.SetFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime, DbType.DateTime, value, "<=", "Error Time <= " & value.ToShortDateString(), Me.GetToParameterName(ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorTime))
      End Set
    End Property

    ''' <summary>
    ''' UserName holds the same column name as the metrics view, but here it is tied to
    ''' Core.vw_ErrorLog through ViewTableName.
    ''' </summary>
    Public Sub SetUserName(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.UserName, DbType.String, value, arithOperator, "User Name" & arithOperator & " " & description, FieldNames.UserName)
    End Sub

    Public Property UserName(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.UserName, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.UserName, DbType.String, value, arithOperator, "User Name " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.UserName)
      End Set
    End Property

    Public Sub SetMachineName(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.MachineName, DbType.String, value, arithOperator, "Machine Name" & arithOperator & " " & description, FieldNames.MachineName)
    End Sub

    ''' <summary>
    ''' Same string pattern as LogonName; its grouped pick list is MachineName_DataSource just
    ''' below.
    ''' </summary>
    Public Property MachineName(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.MachineName, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.MachineName, DbType.String, value, arithOperator, "Machine Name " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.MachineName)
      End Set
    End Property

    ''' <summary>
    ''' Distinct MachineName values from the error-log view, captioned "Machine Name", or Nothing
    ''' while mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property MachineName_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        End If
        Return Data.GetDataTableGroupedByFieldName(mSysArgs, ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.MachineName, "Machine Name")
      End Get
    End Property

    Public Sub SetApplicationVersion(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.ApplicationVersion, DbType.String, value, arithOperator, "Application Version" & arithOperator & " " & description, FieldNames.ApplicationVersion)
    End Sub

    ''' <summary>
    ''' Same string pattern; ApplicationVersion is stored as DbType.String, so any comparison
    ''' operator compares text rather than numbers.
    ''' </summary>
    Public Property ApplicationVersion(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ApplicationVersion, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ApplicationVersion, DbType.String, value, arithOperator, "Application Version " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ApplicationVersion)
      End Set
    End Property

    ''' <summary>
    ''' Distinct ApplicationVersion values captioned "Application Version", or Nothing while
    ''' mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property ApplicationVersion_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        End If
        Return Data.GetDataTableGroupedByFieldName(mSysArgs, ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ApplicationVersion, "Application Version")
      End Get
    End Property

    Public Sub SetExceptionType(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.ExceptionType, DbType.String, value, arithOperator, "Exception Type" & arithOperator & " " & description, FieldNames.ExceptionType)
    End Sub

    ''' <summary>
    ''' Same string pattern as the other text columns, applied to ExceptionType.
    ''' </summary>
    Public Property ExceptionType(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ExceptionType, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ExceptionType, DbType.String, value, arithOperator, "Exception Type " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ExceptionType)
      End Set
    End Property

    Public Sub SetErrorMessage(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.ErrorMessage, DbType.String, value, arithOperator, "Error Message" & arithOperator & " " & description, FieldNames.ErrorMessage)
    End Sub

    ''' <summary>
    ''' Same string pattern applied to ErrorMessage; the operator string is passed through as given.
    ''' </summary>
    Public Property ErrorMessage(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorMessage, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorMessage, DbType.String, value, arithOperator, "Error Message " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.ErrorMessage)
      End Set
    End Property

    Public Sub SetStackTraceText(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.StackTraceText, DbType.String, value, arithOperator, "Stack Trace Text" & arithOperator & " " & description, FieldNames.StackTraceText)
    End Sub

    ''' <summary>
    ''' Same string pattern applied to StackTraceText.
    ''' </summary>
    Public Property StackTraceText(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.StackTraceText, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.StackTraceText, DbType.String, value, arithOperator, "Stack Trace Text " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.StackTraceText)
      End Set
    End Property

    ''' <summary>
    ''' Three-state filter: Any is the default read when nothing is stored.
    ''' </summary>
    Public Property Submitted(Optional arithOperator As String = "=") As Data.YesNoAnyState
      Get
        Return Me.GetFilterValue(Of Data.YesNoAnyState)(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.Submitted, Data.YesNoAnyState.Any)
      End Get
      Set(value As Data.YesNoAnyState)
        ' Goes through SetYesNoAnyStateFilter rather than SetFilter, so the base class decides
        ' what each state means for the column. The display text shows the enum's numeric value;
        ' for example, a state whose value is 1 with "=" gives "Submitted= 1".
        Me.SetYesNoAnyStateFilter(ReportDataFactory.ErrorLogReportCriteriaArguments.ViewTableName, ReportDataFactory.ErrorLogReportCriteriaArguments.FieldNames.Submitted, value, arithOperator, "Submitted" & arithOperator & " " & Convert.ToString(CInt(value)))
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Returns one row per distinct value of columnName in the error-log view, in ascending order,
  ''' through GROUP BY and ORDER BY. It takes no transaction and no criteria, so the list covers the
  ''' whole view.
  ''' </summary>
  Public Shared Function GetErrorLogReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, columnName As String, Optional addItem As addItemIndex = addItemIndex.SpaceHyphenSpace) As System.Data.DataTable
    ' Doubles each closing bracket so the name stays inside one bracketed identifier. For example,
    ' a]b becomes [a]]b] in the SQL text.
    Dim safeColumnName As String = Replace(columnName, "]", "]]")
    Dim sqlStringArgs As String = "SELECT [" & safeColumnName & "] FROM Core.vw_ErrorLog GROUP BY [" & safeColumnName & "] ORDER BY [" & safeColumnName & "]"
    ' Runs the built text directly through the provider with no parameters.
    Dim returnTable As System.Data.DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlStringArgs, Nothing, "", "")
    ' Looks the column up by the unescaped name, which is the name the result column carries. If
    ' columnName does not match a result column, the DataTable indexer returns Nothing and reading
    ' DataType throws.
    Dim dataType As String = returnTable.Columns(columnName).DataType.Name
    ' Only string columns get the extra item from AddItemToDataTable (by default
    ' addItemIndex.SpaceHyphenSpace). Date or numeric columns, such as ErrorTime, come back
    ' unchanged.
    If dataType = "String" Then
      Data.AddItemToDataTable(returnTable, addItem)
    End If
    Return returnTable
  End Function

  Public Shared Function GetErrorLogReportDataSource(ByVal sysArgs As ISystemArguments, args As ErrorLogReportCriteriaArguments) As System.Data.DataTable
    ' Convenience overload that runs with no transaction (Nothing).
    Return GetErrorLogReportDataSource(sysArgs, Nothing, args)
  End Function

  ''' <summary>
  ''' Runs the fixed error-log column list filtered by args. When a transaction is given, it goes to
  ''' both CreateCommand and ExecuteDataTable.
  ''' </summary>
  Public Shared Function GetErrorLogReportDataSource(ByVal sysArgs As ISystemArguments,
                                                     ByVal transaction As DbTransaction,
                                                     ByVal args As ErrorLogReportCriteriaArguments) As System.Data.DataTable

    Dim returnTable As System.Data.DataTable
    ' AppUserId is not in this list, yet AppUserId filters set through the criteria still reach
    ' the WHERE text, so results can be narrowed by a column the report does not show.
    Dim sqlStringArgs As String = "SELECT LogonName, AppUserName, ErrorTime, UserName, MachineName, ApplicationVersion, ExceptionType, ErrorMessage, StackTraceText, Submitted FROM Core.vw_ErrorLog"
    ' Left empty, so no ORDER BY or alternate field list is asked of CreateCommand; row order is
    ' whatever the database returns.
    Dim sortString As String = ""
    Dim fieldListString As String = ""
    ' The whole filter set comes from args. Passing criteria with no filters is expected to yield
    ' an unfiltered read of the view.
    Dim whereString As String = Data.CreateWhereFromArrayList(args)
    ' Using disposes the command when the block ends, including when ExecuteDataTable throws. The
    ' returned DataTable is separate from the command and is still usable after disposal.
    Using sqlCmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, sqlStringArgs, whereString, sortString, fieldListString)
      returnTable = Data.ExecuteDataTable(sysArgs, transaction, sqlCmd)
    End Using
    Return returnTable
  End Function


  ''' <summary>
  ''' Same distinct-values query as the error-log version, aimed at Core.vw_AppLog; the view name is
  ''' a literal that must match AppLogReportCriteriaArguments.ViewTableName.
  ''' </summary>
  Public Shared Function GetAppLogReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, columnName As String, Optional addItem As addItemIndex = addItemIndex.SpaceHyphenSpace) As System.Data.DataTable
    Dim safeColumnName As String = Replace(columnName, "]", "]]")
    Dim sqlStringArgs As String = "SELECT [" & safeColumnName & "] FROM Core.vw_AppLog GROUP BY [" & safeColumnName & "] ORDER BY [" & safeColumnName & "]"
    ' Same provider call as the other ByColumn functions: no parameters, no transaction.
    Dim returnTable As System.Data.DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlStringArgs, Nothing, "", "")
    Dim dataType As String = returnTable.Columns(columnName).DataType.Name
    ' As before, only String columns get the added item; CreatedDateTime or ExecutionTimeSeconds
    ' lists are returned unchanged.
    If dataType = "String" Then
      Data.AddItemToDataTable(returnTable, addItem)
    End If
    Return returnTable
  End Function

  Public Shared Function GetAppLogReportDataSource(ByVal sysArgs As ISystemArguments, args As AppLogReportCriteriaArguments) As System.Data.DataTable
    ' No-transaction overload; passes Nothing through to the three-argument version.
    Return GetAppLogReportDataSource(sysArgs, Nothing, args)
  End Function

  Public Shared Function GetAppLogReportDataSource(ByVal sysArgs As ISystemArguments,
                                                     ByVal transaction As DbTransaction,
                                                     ByVal args As AppLogReportCriteriaArguments) As System.Data.DataTable

    Dim returnTable As System.Data.DataTable
    ' This is the fixed column list of the report. Filters on AppLogID or AppUserId still apply
    ' through the WHERE text.
    Dim sqlStringArgs As String = "SELECT CreatedDateTime, AppLogType, AppLogKey, AppUserName, ExecutionTimeSeconds, IsFlagged, AppLogMessage FROM Core.vw_AppLog"
    Dim sortString As String = ""
    Dim fieldListString As String = ""
    ' WHERE text from the AppLog criteria; the SELECT above, the criteria's ViewTableName and the
    ' literal in GetAppLogReportDataSourceByColumn all name Core.vw_AppLog.
    Dim whereString As String = Data.CreateWhereFromArrayList(args)
    ' Same command lifetime rule as the error-log query: the command is disposed at End Using, and
    ' the table survives.
    Using sqlCmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, sqlStringArgs, whereString, sortString, fieldListString)
      returnTable = Data.ExecuteDataTable(sysArgs, transaction, sqlCmd)
    End Using
    Return returnTable
  End Function



  ''' <summary>
  ''' Distinct values for one metrics column. The view name is written Vw_AppMetrics here, matching
  ''' ApplicationMetricsCriteriaArguments.ViewTableName character for character.
  ''' </summary>
  Public Shared Function GetApplicationMetricsDataSourceByColumn(ByVal sysArgs As ISystemArguments, columnName As String, Optional addItem As addItemIndex = addItemIndex.SpaceHyphenSpace) As System.Data.DataTable
    Dim safeColumnName As String = Replace(columnName, "]", "]]")
    Dim sqlStringArgs As String = "SELECT [" & safeColumnName & "] FROM Core.Vw_AppMetrics GROUP BY [" & safeColumnName & "] ORDER BY [" & safeColumnName & "]"
    Dim returnTable As System.Data.DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlStringArgs, Nothing, "", "")
    ' Same lookup as the other ByColumn functions: an unknown column name makes the indexer return
    ' Nothing and this line throws.
    Dim dataType As String = returnTable.Columns(columnName).DataType.Name
    If dataType = "String" Then
      Data.AddItemToDataTable(returnTable, addItem)
    End If
    Return returnTable
  End Function

  Public Shared Function GetApplicationMetricsDataSource(ByVal sysArgs As ISystemArguments, args As ApplicationMetricsCriteriaArguments) As System.Data.DataTable
    ' No-transaction overload for the metrics query.
    Return GetApplicationMetricsDataSource(sysArgs, Nothing, args)
  End Function

  Public Shared Function GetApplicationMetricsDataSource(ByVal sysArgs As ISystemArguments,
                                                     ByVal transaction As DbTransaction,
                                                     ByVal args As ApplicationMetricsCriteriaArguments) As System.Data.DataTable

    Dim returnTable As System.Data.DataTable
    ' Only four columns are returned, while the criteria can also filter on FormId, MachineName,
    ' UserName, activity id, OptionalDetail and SessionId. Those filters narrow the rows without
    ' showing their columns.
    Dim sqlStringArgs As String = "SELECT ProductName, Dated, ActivityName, ObjectName FROM Core.Vw_AppMetrics"
    Dim sortString As String = ""
    Dim fieldListString As String = ""
    ' Builds the WHERE text from the metrics criteria in the same way as the two log reports.
    Dim whereString As String = Data.CreateWhereFromArrayList(args)
    Using sqlCmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, sqlStringArgs, whereString, sortString, fieldListString)
      returnTable = Data.ExecuteDataTable(sysArgs, transaction, sqlCmd)
    End Using
    Return returnTable
  End Function

  ''' <summary>
  ''' Criteria for the application-log view; same structure as ErrorLogReportCriteriaArguments with
  ''' its own column set.
  ''' </summary>
  Public Class AppLogReportCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Must match the literals in GetAppLogReportDataSource and GetAppLogReportDataSourceByColumn.
    ''' </summary>
    Public Const ViewTableName As String = "Core.vw_AppLog"

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Alternate constructor
    ''' </summary>
    Public Sub New(args As FilterArguments)
      ' As in the error-log class, the implicit parameterless base constructor runs before
      ' LoadFromBaseArgs.
      Me.LoadFromBaseArgs(args)
    End Sub

    ''' <summary>
    ''' Column names in Core.vw_AppLog. AppLogID and AppUserId can be filtered even though the
    ''' report's SELECT does not return them.
    ''' </summary>
    Public Class FieldNames
      Public Const AppLogID As String = "AppLogID"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const AppLogType As String = "AppLogType"
      Public Const AppLogKey As String = "AppLogKey"
      Public Const AppUserId As String = "AppUserId"
      Public Const AppUserName As String = "AppUserName"
      Public Const ExecutionTimeSeconds As String = "ExecutionTimeSeconds"
      Public Const IsFlagged As String = "IsFlagged"
      Public Const AppLogMessage As String = "AppLogMessage"
    End Class

    ''' <summary>
    ''' Integer filter on AppLogID. For example, value 40, description "startup" and "&gt;=" give
    ''' the text "App Log&gt;= startup".
    ''' </summary>
    Public Sub SetAppLogID(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.AppLogID, DbType.Int32, value, arithOperator, "App Log" & arithOperator & " " & description, FieldNames.AppLogID)
    End Sub

    ''' <summary>
    ''' Caption "App Log" via the standard DisplayName attribute; the other attribute receives the
    ''' view and column used by the filter calls.
    ''' </summary>
    <System.ComponentModel.DisplayName("App Log")>
    <RadPropertyKey(ViewTableName, "AppLogID")>
    Public Property AppLogID(Optional arithOperator As String = "=") As Integer
      Get
        ' Reads 0 when no AppLogID filter is stored.
        Return Me.GetFilterValue(Of Integer)(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppLogID, 0)
      End Get
      Set(value As Integer)
        Me.SetFilter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppLogID, DbType.Int32, value, arithOperator, "App Log " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppLogID)
      End Set
    End Property

    ''' <summary>
    ''' Single-point comparison on CreatedDateTime; use the range method or the From and To
    ''' properties for a span.
    ''' </summary>
    Public Sub SetCreatedDateTime(value As Date, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator, "Created Date Time" & arithOperator & " " & description, FieldNames.CreatedDateTime)
    End Sub

    Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
      Get
        ' Nothing as a Date default means Date.MinValue is returned when no filter is stored.
        Return Me.GetFilterValue(Of Date)(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime, Nothing)
      End Get
      Set(value As Date)
        Me.SetFilter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator, "Created Date Time " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime)
      End Set
    End Property
    ''' <summary>
    ''' True when CreatedDateTime carries a dynamic date parameter rather than a fixed value, as
    ''' decided by the base class.
    ''' </summary>
    Public Function HasDynamicCreatedDateTime() As Boolean
      Return Me.HasDynamicParameter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime)
    End Function

    ''' <summary>
    ''' Reads String.Empty when CreatedDateTime has no dynamic parameter; writing stores the id with
    ''' DbType.DateTime.
    ''' </summary>
    Public Property CreatedDateTimeDynamicParameterTypeID As String
      Get
        Dim dynamicFilterParameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime)
        If dynamicFilterParameter Is Nothing Then
          Return String.Empty
        End If
        Return dynamicFilterParameter.DynamicParameterTypeID
      End Get
      Set(value As String)
        Me.SetDynamicFilter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime, DbType.DateTime, value, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime)
      End Set
    End Property
    ''' <summary>
    ''' Sets the lower and upper CreatedDateTime bounds together, each with its own
    ''' culture-formatted short-date text.
    ''' </summary>
    Public Sub SetCreatedDateTimeDateRange(fromDate As Date, toDate As Date)
      Me.SetDateRange(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime, fromDate, toDate, "Created Date Time >= " & fromDate.ToShortDateString(), "Created Date Time <= " & toDate.ToShortDateString())
    End Sub

    ''' <summary>
    ''' Lower bound stored under the from-parameter name, so it can coexist with ToCreatedDateTime
    ''' on the same column.
    ''' </summary>
    Public Property FromCreatedDateTime As Date
      Get
        Return Me.GetFilterValue(Of Date)(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime, Me.GetFromParameterName(ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime), EmptyDateValue)
      End Get
      Set(value As Date)
        ' Operator fixed to ">="; the caller cannot pass another one through this property.
        Me.SetFilter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime, DbType.DateTime, value, ">=", "Created Date Time >= " & value.ToShortDateString(), Me.GetFromParameterName(ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime))
      End Set
    End Property

    ''' <summary>
    ''' Upper bound under the to-parameter name. An unset bound reads as EmptyDateValue, not
    ''' Date.MinValue.
    ''' </summary>
    Public Property ToCreatedDateTime As Date
      Get
        Return Me.GetFilterValue(Of Date)(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime, Me.GetToParameterName(ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime), EmptyDateValue)
      End Get
      Set(value As Date)
        Me.SetFilter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime, DbType.DateTime, value, "<=", "Created Date Time <= " & value.ToShortDateString(), Me.GetToParameterName(ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.CreatedDateTime))
      End Set
    End Property

    ''' <summary>
    ''' String filter on AppLogType; the operator and description are passed through as given.
    ''' </summary>
    Public Sub SetAppLogType(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.AppLogType, DbType.String, value, arithOperator, "App Log Type" & arithOperator & " " & description, FieldNames.AppLogType)
    End Sub

    Public Property AppLogType(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppLogType, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppLogType, DbType.String, value, arithOperator, "App Log Type " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppLogType)
      End Set
    End Property

    ''' <summary>
    ''' Distinct AppLogType values captioned "App Log Type", or Nothing while mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property AppLogType_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        End If
        Return Data.GetDataTableGroupedByFieldName(mSysArgs, ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppLogType, "App Log Type")
      End Get
    End Property

    ''' <summary>
    ''' String filter on AppLogKey, the same pattern as AppLogType.
    ''' </summary>
    Public Sub SetAppLogKey(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.AppLogKey, DbType.String, value, arithOperator, "App Log Key" & arithOperator & " " & description, FieldNames.AppLogKey)
    End Sub

    Public Property AppLogKey(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppLogKey, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppLogKey, DbType.String, value, arithOperator, "App Log Key " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppLogKey)
      End Set
    End Property

    ''' <summary>
    ''' Distinct AppLogKey values captioned "App Log Key", or Nothing while mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property AppLogKey_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        End If
        Return Data.GetDataTableGroupedByFieldName(mSysArgs, ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppLogKey, "App Log Key")
      End Get
    End Property

    ''' <summary>
    ''' Same AppUserId handling as the error-log criteria, but tied to Core.vw_AppLog.
    ''' </summary>
    Public Sub SetAppUserId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.AppUserId, DbType.Int32, value, arithOperator, "App User" & arithOperator & " " & description, FieldNames.AppUserId)
    End Sub

    Public Property AppUserId(Optional arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppUserId, 0)
      End Get
      Set(value As Integer)
        Me.SetFilter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppUserId, DbType.Int32, value, arithOperator, "App User " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppUserId)
      End Set
    End Property

    ''' <summary>
    ''' Same AppUser combo source as the error-log criteria, built fresh on each read.
    ''' </summary>
    Public ReadOnly Property AppUser_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        End If
        Return (New AppUser(mSysArgs)).FetchListForComboControl()
      End Get
    End Property

    ''' <summary>
    ''' Multi-value read of the AppUserId filter: an empty list when unset, a copy of the items when
    ''' the stored value is an IList, otherwise the single value in a one-item list.
    ''' </summary>
    Public Property AppUserIds As System.Collections.Generic.List(Of Object)
      Get
        Dim filterParameter As FilterParameter = Me.GetFilterParameter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppUserId)
        If filterParameter Is Nothing Then
          Return New System.Collections.Generic.List(Of Object)()
        End If
        Dim list As System.Collections.Generic.List(Of Object) = New System.Collections.Generic.List(Of Object)()
        If TypeOf filterParameter.FieldValue Is IList Then
          For Each obj2 In CType(filterParameter.FieldValue, IList)
            list.Add(obj2)
          Next
        Else
          list.Add(filterParameter.FieldValue)
        End If
        Return list
      End Get
      Set(values As System.Collections.Generic.List(Of Object))
        ' List assignment without display text or parameter name; SetAppUserIds below passes both.
        Me.SetFilter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppUserId, DbType.Int32, values, "=")
      End Set
    End Property

    ''' <summary>
    ''' Builds "App User = (Ann, Bob)" from codes {"Ann", "Bob"}, or an empty text when codes is
    ''' Nothing or joins to "".
    ''' </summary>
    Public Sub SetAppUserIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
      Dim filterText As String = String.Empty
      If codes IsNot Nothing Then
        filterText = String.Join(", ", codes)
        If Len(filterText) > 0 Then
          filterText = "App User = (" & filterText & ")"
        End If
      End If
      Me.SetFilter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppUserId, DbType.Int32, values, "=", filterText, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppUserId)
    End Sub

    ''' <summary>
    ''' String filter on AppUserName, which is also one of the report's output columns.
    ''' </summary>
    Public Sub SetAppUserName(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.AppUserName, DbType.String, value, arithOperator, "App User Name" & arithOperator & " " & description, FieldNames.AppUserName)
    End Sub

    Public Property AppUserName(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppUserName, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppUserName, DbType.String, value, arithOperator, "App User Name " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppUserName)
      End Set
    End Property

    ''' <summary>
    ''' Decimal filter, so comparisons such as "&gt;" 2.5 are numeric rather than textual.
    ''' </summary>
    Public Sub SetExecutionTimeSeconds(value As Decimal, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.ExecutionTimeSeconds, DbType.Decimal, value, arithOperator, "Execution Time Seconds" & arithOperator & " " & description, FieldNames.ExecutionTimeSeconds)
    End Sub

    Public Property ExecutionTimeSeconds(Optional arithOperator As String = "=") As Decimal
      Get
        ' CDec(0) makes the default a Decimal to match GetFilterValue(Of Decimal); an unset filter
        ' reads as 0.
        Return Me.GetFilterValue(Of Decimal)(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.ExecutionTimeSeconds, CDec(0))
      End Get
      Set(value As Decimal)
        Me.SetFilter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.ExecutionTimeSeconds, DbType.Decimal, value, arithOperator, "Execution Time Seconds " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.ExecutionTimeSeconds)
      End Set
    End Property


    ''' <summary>
    ''' Yes, No or Any filter on IsFlagged; Any is read back when nothing is stored.
    ''' </summary>
    Public Property IsFlagged(Optional arithOperator As String = "=") As Data.YesNoAnyState
      Get
        Return Me.GetFilterValue(Of Data.YesNoAnyState)(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.IsFlagged, Data.YesNoAnyState.Any)
      End Get
      Set(value As Data.YesNoAnyState)
        ' The description shows the state's numeric value through CInt, not its name.
        Me.SetYesNoAnyStateFilter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.IsFlagged, value, arithOperator, "Is Flagged" & arithOperator & " " & Convert.ToString(CInt(value)))
      End Set
    End Property

    ''' <summary>
    ''' String filter on AppLogMessage with the operator passed through unchanged.
    ''' </summary>
    Public Sub SetAppLogMessage(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.AppLogMessage, DbType.String, value, arithOperator, "App Log Message" & arithOperator & " " & description, FieldNames.AppLogMessage)
    End Sub

    Public Property AppLogMessage(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppLogMessage, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.AppLogReportCriteriaArguments.ViewTableName, ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppLogMessage, DbType.String, value, arithOperator, "App Log Message " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.AppLogReportCriteriaArguments.FieldNames.AppLogMessage)
      End Set
    End Property
  End Class
  ''' <summary>
  ''' Criteria for the metrics view; it adds Guid-typed filters (FormId, SessionId) alongside the
  ''' date, string and integer patterns of the log classes.
  ''' </summary>
  Public Class ApplicationMetricsCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Must match the Core.Vw_AppMetrics literals in both metrics query functions.
    ''' </summary>
    Public Const ViewTableName As String = "Core.Vw_AppMetrics"

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Alternate constructor
    ''' </summary>
    Public Sub New(args As FilterArguments)
      ' Implicit parameterless base constructor first, then the base arguments are loaded.
      Me.LoadFromBaseArgs(args)
    End Sub

    ''' <summary>
    ''' Column names in Core.Vw_AppMetrics; several of them are filter-only and are not in the
    ''' report's SELECT list.
    ''' </summary>
    Public Class FieldNames
      Public Const ProductName As String = "ProductName"
      Public Const FormId As String = "FormId"
      Public Const Dated As String = "Dated"
      Public Const MachineName As String = "MachineName"
      Public Const UserName As String = "UserName"
      Public Const ApplicationMetricActivityId As String = "ApplicationMetricActivityId"
      Public Const ActivityName As String = "ActivityName"
      Public Const ObjectName As String = "ObjectName"
      Public Const OptionalDetail As String = "OptionalDetail"
      Public Const SessionId As String = "SessionId"
    End Class

    Public Sub SetProductName(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.ProductName, DbType.String, value, arithOperator, "Product Name" & arithOperator & " " & description, FieldNames.ProductName)
    End Sub

    <System.ComponentModel.DisplayName("Product Name")>
    <RadPropertyKey(ViewTableName, "ProductName")>
    Public Property ProductName(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ProductName, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ProductName, DbType.String, value, arithOperator, "Product Name " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ProductName)
      End Set
    End Property

    ''' <summary>
    ''' Guid filter stored as DbType.Guid; the description text is supplied by the caller.
    ''' </summary>
    Public Sub SetFormId(value As Guid, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.FormId, DbType.Guid, value, arithOperator, "Form" & arithOperator & " " & description, FieldNames.FormId)
    End Sub

    Public Property FormId(Optional arithOperator As String = "=") As Guid
      Get
        ' Guid.Empty is the unset value, so a filter actually set to Guid.Empty reads the same as
        ' no filter.
        Return Me.GetFilterValue(Of Guid)(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.FormId, Guid.Empty)
      End Get
      Set(value As Guid)
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.FormId, DbType.Guid, value, arithOperator, "Form " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.FormId)
      End Set
    End Property

    ''' <summary>
    ''' Multi-value read of FormId using the same IList unpacking as the AppUserIds properties.
    ''' </summary>
    Public Property FormIds As System.Collections.Generic.List(Of Object)
      Get
        Dim filterParameter As FilterParameter = Me.GetFilterParameter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.FormId)
        If filterParameter Is Nothing Then
          Return New System.Collections.Generic.List(Of Object)()
        End If
        Dim list As System.Collections.Generic.List(Of Object) = New System.Collections.Generic.List(Of Object)()
        If TypeOf filterParameter.FieldValue Is IList Then
          For Each obj2 In CType(filterParameter.FieldValue, IList)
            list.Add(obj2)
          Next
        Else
          list.Add(filterParameter.FieldValue)
        End If
        Return list
      End Get
      Set(values As System.Collections.Generic.List(Of Object))
        ' Stores the list as DbType.Guid with "=" and no display text.
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.FormId, DbType.Guid, values, "=")
      End Set
    End Property
    ''' <summary>
    ''' Same text rules as the other Set...Ids methods, written with an explicit If/Else: Nothing
    ''' gives "", otherwise joined codes are wrapped as "Form = (...)" when non-empty.
    ''' </summary>
    Public Sub SetFormIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
      Dim filterText As String
      If codes Is Nothing Then
        filterText = String.Empty
      Else
        filterText = String.Join(", ", codes)
        If Len(filterText) > 0 Then
          filterText = "Form = (" & filterText & ")"
        End If
      End If
      Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.FormId, DbType.Guid, values, "=", filterText, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.FormId)
    End Sub
    ''' <summary>
    ''' Single-point comparison on Dated; the description is formed as "Dated" plus the operator
    ''' plus the caller's text.
    ''' </summary>
    Public Sub SetDated(value As Date, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.Dated, DbType.DateTime, value, arithOperator, "Dated" & arithOperator & " " & description, FieldNames.Dated)
    End Sub

    Public Property Dated(Optional arithOperator As String = "=") As Date
      Get
        ' Date.MinValue is read back when no Dated filter is stored.
        Return Me.GetFilterValue(Of Date)(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated, Nothing)
      End Get
      Set(value As Date)
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated, DbType.DateTime, value, arithOperator, "Dated " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated)
      End Set
    End Property
    ''' <summary>
    ''' Reports whether Dated uses a dynamic date parameter; resolution goes through the Shared
    ''' handler of the outer class.
    ''' </summary>
    Public Function HasDynamicDated() As Boolean
      Return Me.HasDynamicParameter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated)
    End Function

    ''' <summary>
    ''' String.Empty means Dated has no dynamic parameter; a set stores the id with DbType.DateTime.
    ''' </summary>
    Public Property DatedDynamicParameterTypeID As String
      Get
        Dim dynamicFilterParameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated)
        If dynamicFilterParameter Is Nothing Then
          Return String.Empty
        End If
        Return dynamicFilterParameter.DynamicParameterTypeID
      End Get
      Set(value As String)
        Me.SetDynamicFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated, DbType.DateTime, value, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated)
      End Set
    End Property
    ''' <summary>
    ''' Both Dated bounds in one call, with "&gt;=" and "&lt;=" texts formatted by
    ''' ToShortDateString.
    ''' </summary>
    Public Sub SetDatedDateRange(fromDate As Date, toDate As Date)
      Me.SetDateRange(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated, fromDate, toDate, "Dated >= " & fromDate.ToShortDateString(), "Dated <= " & toDate.ToShortDateString())
    End Sub

    ''' <summary>
    ''' Lower Dated bound under its from-parameter name; reads EmptyDateValue when unset.
    ''' </summary>
    Public Property FromDated As Date
      Get
        Return Me.GetFilterValue(Of Date)(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated, Me.GetFromParameterName(ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated), EmptyDateValue)
      End Get
      Set(value As Date)
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated, DbType.DateTime, value, ">=", "Dated >= " & value.ToShortDateString(), Me.GetFromParameterName(ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated))
      End Set
    End Property

    ''' <summary>
    ''' Upper Dated bound under its to-parameter name; the operator is fixed to "&lt;=".
    ''' </summary>
    Public Property ToDated As Date
      Get
        Return Me.GetFilterValue(Of Date)(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated, Me.GetToParameterName(ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated), EmptyDateValue)
      End Get
      Set(value As Date)
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated, DbType.DateTime, value, "<=", "Dated <= " & value.ToShortDateString(), Me.GetToParameterName(ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.Dated))
      End Set
    End Property

    ''' <summary>
    ''' MachineName filter for the metrics view; same column name as in the error log, but a
    ''' different table through ViewTableName.
    ''' </summary>
    Public Sub SetMachineName(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.MachineName, DbType.String, value, arithOperator, "Machine Name" & arithOperator & " " & description, FieldNames.MachineName)
    End Sub

    Public Property MachineName(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.MachineName, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.MachineName, DbType.String, value, arithOperator, "Machine Name " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.MachineName)
      End Set
    End Property

    ''' <summary>
    ''' UserName filter for the metrics view; filters the rows but is not among the returned
    ''' columns.
    ''' </summary>
    Public Sub SetUserName(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.UserName, DbType.String, value, arithOperator, "User Name" & arithOperator & " " & description, FieldNames.UserName)
    End Sub

    Public Property UserName(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.UserName, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.UserName, DbType.String, value, arithOperator, "User Name " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.UserName)
      End Set
    End Property

    ''' <summary>
    ''' Integer filter on the activity id; the display label drops the "Id" suffix, so "=" with
    ''' description "Save" gives "Application Metric Activity= Save".
    ''' </summary>
    Public Sub SetApplicationMetricActivityId(value As Integer, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.ApplicationMetricActivityId, DbType.Int32, value, arithOperator, "Application Metric Activity" & arithOperator & " " & description, FieldNames.ApplicationMetricActivityId)
    End Sub

    Public Property ApplicationMetricActivityId(Optional arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ApplicationMetricActivityId, 0)
      End Get
      Set(value As Integer)
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ApplicationMetricActivityId, DbType.Int32, value, arithOperator, "Application Metric Activity " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ApplicationMetricActivityId)
      End Set
    End Property

    ''' <summary>
    ''' Builds a new ApplicationMetricActivity and fetches its combo list on each read, or returns
    ''' Nothing while mSysArgs is unset.
    ''' </summary>
    Public ReadOnly Property ApplicationMetricActivity_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        End If
        Return (New ApplicationMetricActivity(mSysArgs)).FetchListForComboControl()
      End Get
    End Property

    ''' <summary>
    ''' Multi-value read of the activity id filter: empty when unset, copied items for an IList, one
    ''' item otherwise.
    ''' </summary>
    Public Property ApplicationMetricActivityIds As System.Collections.Generic.List(Of Object)
      Get
        Dim filterParameter As FilterParameter = Me.GetFilterParameter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ApplicationMetricActivityId)
        If filterParameter Is Nothing Then
          Return New System.Collections.Generic.List(Of Object)()
        End If
        Dim list As System.Collections.Generic.List(Of Object) = New System.Collections.Generic.List(Of Object)()
        If TypeOf filterParameter.FieldValue Is IList Then
          For Each obj2 In CType(filterParameter.FieldValue, IList)
            list.Add(obj2)
          Next
        Else
          list.Add(filterParameter.FieldValue)
        End If
        Return list
      End Get
      Set(values As System.Collections.Generic.List(Of Object))
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ApplicationMetricActivityId, DbType.Int32, values, "=")
      End Set
    End Property
    ''' <summary>
    ''' Joined codes become "Application Metric Activity = (...)" when non-empty; Nothing or an
    ''' empty join leaves the text empty.
    ''' </summary>
    Public Sub SetApplicationMetricActivityIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
      Dim filterText As String
      If codes Is Nothing Then
        filterText = String.Empty
      Else
        filterText = String.Join(", ", codes)
        If Len(filterText) > 0 Then
          filterText = "Application Metric Activity = (" & filterText & ")"
        End If
      End If
      Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ApplicationMetricActivityId, DbType.Int32, values, "=", filterText, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ApplicationMetricActivityId)
    End Sub
    ''' <summary>
    ''' String filter on ActivityName, one of the four columns the metrics report returns.
    ''' </summary>
    Public Sub SetActivityName(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.ActivityName, DbType.String, value, arithOperator, "Activity Name" & arithOperator & " " & description, FieldNames.ActivityName)
    End Sub

    Public Property ActivityName(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ActivityName, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ActivityName, DbType.String, value, arithOperator, "Activity Name " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ActivityName)
      End Set
    End Property

    ''' <summary>
    ''' String filter on ObjectName, also one of the returned columns.
    ''' </summary>
    Public Sub SetObjectName(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.ObjectName, DbType.String, value, arithOperator, "Object Name" & arithOperator & " " & description, FieldNames.ObjectName)
    End Sub

    Public Property ObjectName(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ObjectName, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ObjectName, DbType.String, value, arithOperator, "Object Name " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.ObjectName)
      End Set
    End Property

    ''' <summary>
    ''' String filter on OptionalDetail; it narrows rows without the column being returned.
    ''' </summary>
    Public Sub SetOptionalDetail(value As String, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.OptionalDetail, DbType.String, value, arithOperator, "Optional Detail" & arithOperator & " " & description, FieldNames.OptionalDetail)
    End Sub

    Public Property OptionalDetail(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.OptionalDetail, String.Empty)
      End Get
      Set(value As String)
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.OptionalDetail, DbType.String, value, arithOperator, "Optional Detail " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.OptionalDetail)
      End Set
    End Property

    ''' <summary>
    ''' Guid filter on SessionId; the description label is "Session".
    ''' </summary>
    Public Sub SetSessionId(value As Guid, description As String, Optional arithOperator As String = "=")
      Me.SetFilter(ViewTableName, FieldNames.SessionId, DbType.Guid, value, arithOperator, "Session" & arithOperator & " " & description, FieldNames.SessionId)
    End Sub

    ''' <summary>
    ''' Guid.Empty is read back when no SessionId filter is stored.
    ''' </summary>
    Public Property SessionId(Optional arithOperator As String = "=") As Guid
      Get
        Return Me.GetFilterValue(Of Guid)(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.SessionId, Guid.Empty)
      End Get
      Set(value As Guid)
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.SessionId, DbType.Guid, value, arithOperator, "Session " & arithOperator & " " & Convert.ToString(value), ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.SessionId)
      End Set
    End Property

    ''' <summary>
    ''' Multi-value read of SessionId with the same empty, list and single-value cases as FormIds.
    ''' </summary>
    Public Property SessionIds As System.Collections.Generic.List(Of Object)
      Get
        Dim filterParameter As FilterParameter = Me.GetFilterParameter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.SessionId)
        If filterParameter Is Nothing Then
          Return New System.Collections.Generic.List(Of Object)()
        End If
        Dim list As System.Collections.Generic.List(Of Object) = New System.Collections.Generic.List(Of Object)()
        If TypeOf filterParameter.FieldValue Is IList Then
          For Each obj2 In CType(filterParameter.FieldValue, IList)
            list.Add(obj2)
          Next
        Else
          list.Add(filterParameter.FieldValue)
        End If
        Return list
      End Get
      Set(values As System.Collections.Generic.List(Of Object))
        Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.SessionId, DbType.Guid, values, "=")
      End Set
    End Property
    ''' <summary>
    ''' Joined codes become "Session = (...)" when non-empty. The ids in values are stored as
    ''' DbType.Guid with "=", and the parameter name is the SessionId column name.
    ''' </summary>
    Public Sub SetSessionIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
      Dim filterText As String
      If codes Is Nothing Then
        filterText = String.Empty
      Else
        filterText = String.Join(", ", codes)
        If Len(filterText) > 0 Then
          filterText = "Session = (" & filterText & ")"
        End If
      End If
      Me.SetFilter(ReportDataFactory.ApplicationMetricsCriteriaArguments.ViewTableName, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.SessionId, DbType.Guid, values, "=", filterText, ReportDataFactory.ApplicationMetricsCriteriaArguments.FieldNames.SessionId)
    End Sub
  End Class

End Class
