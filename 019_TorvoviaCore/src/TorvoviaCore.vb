' Maps the Core.vw_ErrorLog database view to an entity class that reads rows into a DataTable,
' with nested helpers for building filters, naming fields and indexing result columns. A small
' reflection wrapper pairs a PropertyInfo with the object it is read from or written to. The
' security manager reads its enabled flag and security system once from AppRegistry, then looks up
' security rows for an object through a lazily created SecurityStore. When a row applies, it hides
' or disables the object by setting a property through reflection, possibly along a dotted path,
' and raises SecurityApplied after each write.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Data.Linq.Mapping

<DataContract()>
<Table(Name:="Core.vw_ErrorLog")>
Public Class vw_ErrorLog

  ''' <summary>
  ''' Set only by the two-argument constructor; after the parameterless constructor it stays Nothing
  ''' and is still handed to the data calls in ListAsDataTable.
  ''' </summary>
  Private mSysArgs As Interfaces.ISystemArguments
  ''' <summary>
  ''' Passed with every command so the query can run inside the caller's transaction; Nothing when
  ''' the parameterless constructor is used.
  ''' </summary>
  Private mdbTransaction As System.Data.Common.DbTransaction
  ''' <summary>
  ''' Used by FilterArguments as the table key for each filter entry, so it must match the view name
  ''' used in the SELECT.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_ErrorLog"

  Private _AppUserId As Integer
  Private _LogonName As String
  Private _AppUserName As String
  Private _ErrorTime As DateTime
  Private _UserName As String
  Private _MachineName As String
  Private _ApplicationVersion As String
  Private _ExceptionType As String
  Private _ErrorMessage As String
  Private _StackTraceText As String
  Private _Submitted As Boolean

  ''' <summary>
  ''' Maps a property to its view column for filter expressions; every name maps to itself, so a
  ''' renamed column needs a new Case here. Any member not listed, such as TableName or ToString,
  ''' throws NotSupportedException instead of returning an empty name.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
    Dim mName As String = m.Name
    Dim mFieldName As String = ""
    Select Case mName
      Case "AppUserId" : mFieldName = "AppUserId"
      Case "LogonName" : mFieldName = "LogonName"
      Case "AppUserName" : mFieldName = "AppUserName"
      Case "ErrorTime" : mFieldName = "ErrorTime"
      Case "UserName" : mFieldName = "UserName"
      Case "MachineName" : mFieldName = "MachineName"
      Case "ApplicationVersion" : mFieldName = "ApplicationVersion"
      Case "ExceptionType" : mFieldName = "ExceptionType"
      Case "ErrorMessage" : mFieldName = "ErrorMessage"
      Case "StackTraceText" : mFieldName = "StackTraceText"
      Case "Submitted" : mFieldName = "Submitted"
      Case Else
        Throw New NotSupportedException("Using the property '" & mName & "' in filter expressions is not supported.")
    End Select
    Return mFieldName
  End Function

  Public Overrides Function ToString() As String
    Return Me.GetType.Name
  End Function

  Public ReadOnly Property TableName As String
    Get
      Return "vw_ErrorLog"
    End Get
  End Property

  ''' <summary>
  ''' Builds a fixed SELECT over all eleven view columns, adds a WHERE clause derived from
  ''' filterArgs, and runs it with the stored system arguments and transaction. Group and order
  ''' clauses are passed as empty strings, so row order is whatever the database returns.
  ''' </summary>
  Public Function ListAsDataTable(filterArgs As Interfaces.IFilterArguments) As System.Data.DataTable

    Dim mWhereClause As String
    Dim mGroupBy As String = String.Empty
    Dim mOrderBy As String = String.Empty

    Dim mSQLSelect As String = "SELECT  Core.vw_ErrorLog.AppUserId, Core.vw_ErrorLog.LogonName, Core.vw_ErrorLog.AppUserName, " _
     & "Core.vw_ErrorLog.ErrorTime, Core.vw_ErrorLog.UserName, Core.vw_ErrorLog.MachineName, Core.vw_ErrorLog.ApplicationVersion, " _
     & "Core.vw_ErrorLog.ExceptionType, Core.vw_ErrorLog.ErrorMessage, Core.vw_ErrorLog.StackTraceText, Core.vw_ErrorLog.Submitted " _
     & "FROM Core.vw_ErrorLog"
    mWhereClause = Data.CreateWhereFromArrayList(filterArgs)
    Try
      ' The command is disposed when the Using block ends, after ExecuteDataTable has produced the
      ' table it returns.
      Using mCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, mSQLSelect, mWhereClause, mGroupBy, mOrderBy)
        Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, mCommand)
      End Using
    Catch m_Exception As Exception
      ' Only the message survives here; the new exception is a plain Exception with no inner
      ' exception, so callers cannot catch by the original type.
      Throw New Exception(m_Exception.Message)
    End Try
  End Function

  Sub New(sysArgs As Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

  Public Sub New()
  End Sub

  <Column(Storage:="_AppUserId", DbType:="int NOT NULL", CanBeNull:=False)>
  Public Property AppUserId() As Integer
    Get
      Return Me._AppUserId
    End Get
    Set(value As Integer)
      ' The compare-before-assign pattern in these setters only skips redundant writes; no change
      ' notification is raised either way.
      If (Me._AppUserId <> value) Then
        Me._AppUserId = value
      End If
    End Set
  End Property

  <Column(Storage:="_LogonName", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
  Public Property LogonName() As String
    Get
      Return Me._LogonName
    End Get
    Set(value As String)
      ' String.Equals treats Nothing and an empty string as different, so setting "" over Nothing
      ' does store the empty string.
      If (String.Equals(Me._LogonName, value) = False) Then
        Me._LogonName = value
      End If
    End Set
  End Property

  <Column(Storage:="_AppUserName", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
  Public Property AppUserName() As String
    Get
      Return Me._AppUserName
    End Get
    Set(value As String)
      If (String.Equals(Me._AppUserName, value) = False) Then
        Me._AppUserName = value
      End If
    End Set
  End Property

  <Column(Storage:="_ErrorTime", DbType:="datetime NOT NULL", CanBeNull:=False)>
  Public Property ErrorTime() As DateTime
    Get
      Return Me._ErrorTime
    End Get
    Set(value As DateTime)
      If (Me._ErrorTime <> value) Then
        Me._ErrorTime = value
      End If
    End Set
  End Property

  <Column(Storage:="_UserName", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
  Public Property UserName() As String
    Get
      Return Me._UserName
    End Get
    Set(value As String)
      If (String.Equals(Me._UserName, value) = False) Then
        Me._UserName = value
      End If
    End Set
  End Property

  <Column(Storage:="_MachineName", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
  Public Property MachineName() As String
    Get
      Return Me._MachineName
    End Get
    Set(value As String)
      If (String.Equals(Me._MachineName, value) = False) Then
        Me._MachineName = value
      End If
    End Set
  End Property

  <Column(Storage:="_ApplicationVersion", DbType:="varchar(12) NOT NULL", CanBeNull:=False)>
  Public Property ApplicationVersion() As String
    Get
      Return Me._ApplicationVersion
    End Get
    Set(value As String)
      If (String.Equals(Me._ApplicationVersion, value) = False) Then
        Me._ApplicationVersion = value
      End If
    End Set
  End Property

  <Column(Storage:="_ExceptionType", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
  Public Property ExceptionType() As String
    Get
      Return Me._ExceptionType
    End Get
    Set(value As String)
      If (String.Equals(Me._ExceptionType, value) = False) Then
        Me._ExceptionType = value
      End If
    End Set
  End Property

  <Column(Storage:="_ErrorMessage", DbType:="ntext NOT NULL", CanBeNull:=False)>
  Public Property ErrorMessage() As String
    Get
      Return Me._ErrorMessage
    End Get
    Set(value As String)
      ' The VB <> operator treats Nothing and "" as equal, so assigning "" while the field is
      ' Nothing leaves it Nothing, unlike the String.Equals setters above.
      If (Me._ErrorMessage <> value) Then
        Me._ErrorMessage = value
      End If
    End Set
  End Property

  <Column(Storage:="_StackTraceText", DbType:="ntext NOT NULL", CanBeNull:=False)>
  Public Property StackTraceText() As String
    Get
      Return Me._StackTraceText
    End Get
    Set(value As String)
      If (Me._StackTraceText <> value) Then
        Me._StackTraceText = value
      End If
    End Set
  End Property

  <Column(Storage:="_Submitted", DbType:="bit NOT NULL", CanBeNull:=False)>
  Public Property Submitted() As Boolean
    Get
      Return Me._Submitted
    End Get
    Set(value As Boolean)
      If (Me._Submitted <> value) Then
        Me._Submitted = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Builds filter entries keyed by TABLE_NAME and column name; each property takes an optional
  ''' comparison operator, defaulting to "=", that is stored with the value.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    <DisplayName("False")>
    <RadPropertyKey("vw_ErrorLog", "AppUserId")>
    Public Property AppUserId(Optional arithOperator As String = "=") As Integer
      Get
        ' Each getter reads back the stored value by table and column; the last argument varies by
        ' type (0, empty string, DateTime.MinValue, False).
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "AppUserId", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Write-only because it adds a filter for a list of ids on the AppUserId column; the two extra
    ''' names are passed through to SetFilter with the list.
    ''' </summary>
    Public WriteOnly Property AppUserIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator, "AppUserIds", "AppUserIds")
      End Set
    End Property

    Public Property LogonName(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "LogonName", "")
      End Get
      Set(value As String)
        ' AnsiString is used for the varchar columns and String for the ntext columns further
        ' down, matching the DbType in each Column attribute.
        SetFilter(TABLE_NAME, "LogonName", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property AppUserName(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "AppUserName", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "AppUserName", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ErrorTime(Optional arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "ErrorTime", DateTime.MinValue)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, "ErrorTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Adds both bounds for ErrorTime in one call through SetDateRange, rather than two ErrorTime
    ''' sets with different operators.
    ''' </summary>
    Public Sub ErrorTimeRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, "ErrorTime", fromDate, toDate)
    End Sub

    Public Property UserName(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "UserName", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "UserName", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property MachineName(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "MachineName", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "MachineName", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ApplicationVersion(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "ApplicationVersion", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ApplicationVersion", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ExceptionType(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "ExceptionType", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ExceptionType", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ErrorMessage(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "ErrorMessage", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ErrorMessage", DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property StackTraceText(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "StackTraceText", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "StackTraceText", DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property Submitted(Optional arithOperator As String = "=") As Boolean
      Get
        Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "Submitted", False)
      End Get
      Set(value As Boolean)
        SetFilter(TABLE_NAME, "Submitted", DbType.Boolean, value, arithOperator)
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Column name constants for callers; keep the order of ToArray, the SELECT in ListAsDataTable
  ''' and ListAsDataTableColumnIndex in step.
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
    ''' <summary>
    ''' Uses unqualified column names, unlike the fully qualified list in ListAsDataTable, but
    ''' selects the same eleven columns in the same order.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  AppUserId, LogonName, AppUserName, ErrorTime, UserName, MachineName, ApplicationVersion, ExceptionType, ErrorMessage, StackTraceText, Submitted FROM Core.vw_ErrorLog"

    Public Shared Function ToArray() As String()
      Return New String() {AppUserId, LogonName, AppUserName, ErrorTime, UserName, MachineName, ApplicationVersion, ExceptionType, ErrorMessage, StackTraceText, Submitted}
    End Function
  End Class

  ''' <summary>
  ''' Positions match the SELECT column order in ListAsDataTable, so
  ''' row.Item(ListAsDataTableColumnIndex.ErrorTime) reads column 3 of that DataTable.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex
    AppUserId = 0
    LogonName = 1
    AppUserName = 2
    ErrorTime = 3
    UserName = 4
    MachineName = 5
    ApplicationVersion = 6
    ExceptionType = 7
    ErrorMessage = 8
    StackTraceText = 9
    Submitted = 10
  End Enum
End Class

''' <summary>
''' Holds a property and the object it belongs to so the value can be read or written later without
''' repeating the reflection lookup.
''' </summary>
Public Class PropertyInfoItem
  Private _PropertyInfo As PropertyInfo

  Public Sub New(pi As PropertyInfo, o As Object)
    PropertyInfo = pi
    ValueObject = o
  End Sub

  Public Property PropertyInfo() As PropertyInfo
    Get
      Return _PropertyInfo
    End Get
    Set(ByVal Value As PropertyInfo)
      _PropertyInfo = Value
    End Set
  End Property

  Private _ValueObject As Object
  Public Property ValueObject() As Object
    Get
      Return _ValueObject
    End Get
    Set(ByVal Value As Object)
      _ValueObject = Value
    End Set
  End Property

  Public Property PropertyStringValue() As String
    Get
      ' CStr converts whatever the property returns, so a non-string property yields its string
      ' conversion here.
      Return CStr(PropertyInfo.GetValue(ValueObject, Nothing))
    End Get
    Set(ByVal Value As String)
      ' The string is passed unchanged to SetValue, so this setter only succeeds for properties
      ' whose type accepts a String.
      PropertyInfo.SetValue(ValueObject, Value, Nothing)
    End Set
  End Property

  Public Function GetValue() As Object
    Return PropertyInfo.GetValue(ValueObject, Nothing)
  End Function

End Class

''' <summary>
''' Apply security to the app from the data we have set up in the Core.Object_Security table.
''' </summary>
Partial Public Class ObjectWalkerSecurityManager
  Implements IObjectWalkerSecurityManager
  ''' <summary>
  ''' The walker that created this manager.
  ''' </summary>
  Public ReadOnly Property Parent As ObjectWalker

  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Raised after each successful reflection write, with the object that owns the final path
  ''' segment rather than necessarily the object passed in.
  ''' </summary>
  Public Event SecurityApplied(CurrentObject As Object, PropertyName As String, PropertyValue As Object) Implements IObjectWalkerSecurityManager.SecurityApplied


  ''' <summary>
  ''' Column positions of a security row; SecurityRun reads positions 8 and 6 directly, which are
  ''' KeyName and ChildTypeName here.
  ''' </summary>
  Private Enum SecurityRowColumnIndex
    ObjectSecurityId = 0
    ObjectSecurityName = 1
    AssemblyName = 2
    ParentName = 3
    ParentTypeName = 4
    ChildName = 5
    ChildTypeName = 6
    PropertyName = 7
    KeyName = 8
    InheritingName = 9
  End Enum

  ''' <summary>
  ''' Read once from AppRegistry in the constructor and never changed afterwards.
  ''' </summary>
  Private _SecuritySystemId As Interfaces.Constants.SecuritySystemIndex

  ReadOnly Property SecuritySystemId As Interfaces.Constants.SecuritySystemIndex Implements IObjectWalkerSecurityManager.SecuritySystemId
    Get
      Return _SecuritySystemId
    End Get
  End Property

  Private _Enabled As Boolean

#Region "Constructors"

  ''' <summary>
  ''' Reads the enabled flag and security system from AppRegistry once, so registry changes made
  ''' later are not seen by this instance.
  ''' </summary>
  Public Sub New(sysArgs As ISystemArguments, objWalker As ObjectWalker)
    mSysArgs = sysArgs
    Parent = objWalker
    Dim m_AppRegistry As AppRegistry = New AppRegistry(sysArgs)
    _Enabled = m_AppRegistry.SecurityEnabled
    _SecuritySystemId = m_AppRegistry.SecuritySystemId
    m_AppRegistry = Nothing
  End Sub

#End Region
  ReadOnly Property Enabled As Boolean Implements IObjectWalkerSecurityManager.Enabled
    Get
      Return _Enabled
    End Get
  End Property


  Private _SecurityStore As SecurityStore
  ''' <summary>
  ''' Creates the store on first use, so a manager that never loads or queries security does not
  ''' construct one.
  ''' </summary>
  Private ReadOnly Property SecurityStore As SecurityStore
    Get
      If _SecurityStore Is Nothing Then
        _SecurityStore = New SecurityStore(mSysArgs)
      End If
      Return _SecurityStore
    End Get
  End Property

  Public Sub LoadSecurityObjectsForAppUserAndParentTypeName(appUserId As Integer, parentTypeName As String) Implements IObjectWalkerSecurityManager.LoadSecurityObjectsForAppUserAndParentTypeName
    SecurityStore.LoadSecurityObjectsForAppUserAndParentTypeName(appUserId, parentTypeName)
  End Sub

  Public Sub LoadSecurityObjectsForAppUser(appUserId As Integer) Implements IObjectWalkerSecurityManager.LoadSecurityObjectsForAppUser
    SecurityStore.LoadSecurityObjectsForAppUser(appUserId)
  End Sub

  Public Sub SecurityRun(obj As Object, oRow As Object, inheritingName As String) Implements IObjectWalkerSecurityManager.SecurityRun
    ' Convenience overload that passes Nothing as the root object.
    SecurityRun(obj, oRow, Nothing, inheritingName)
  End Sub

  ''' <summary>
  ''' Does nothing when security is disabled or no security row is found for the object.
  ''' </summary>
  Public Sub SecurityRun(obj As Object, oRow As Object, rootObject As Object, inheritingName As String) Implements IObjectWalkerSecurityManager.SecurityRun
    If _Enabled Then
      ' The row is converted to a TranslateableControlRow before the lookup, so callers must pass
      ' that row type.
      Dim row As Core.Translation.UITranslationDataSet.TranslateableControlRow = oRow
      Dim securityRow As DataRow = SecurityStore.GetSecurityRowForObject(Me, obj, row, rootObject, inheritingName)
      If Not securityRow Is Nothing Then
        ' Applies when KeyName is empty, or when ChildTypeName equals the object's full type name.
        ' Example: KeyName "" applies to any object; KeyName "Save" with ChildTypeName
        ' "System.Windows.Forms.Button" skips a TextBox.
        If CStr(securityRow.Item(8)).Length <= 0 OrElse CStr(securityRow.Item(6)) = obj.GetType.ToString Then
          ApplyToObjectUsingSecurityRow(obj, oRow, securityRow)
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Resolves a plain or dotted property name on the object and returns its current value. For
  ''' "Properties.ReadOnly" it reads Properties from obj, then looks up ReadOnly on that result and
  ''' returns its value.
  ''' </summary>
  Private Function GetPropertyValue(obj As Object, propertyName As String) As Object
    Dim mPropertyInfo As PropertyInfo = Nothing
    Dim mObject = obj
    If InStr(propertyName, ".") > 0 Then
      Dim parts() As String = Split(propertyName, ".")
      For x As Integer = 0 To parts.Length - 1
        mPropertyInfo = mObject.GetType.GetProperty(parts(x))
        ' Stops on the last segment so mPropertyInfo describes the final property while mObject
        ' still holds its owner.
        If x = parts.Length - 1 Then Exit For
        mObject = mPropertyInfo.GetValue(mObject, Nothing)
      Next
    Else
      mPropertyInfo = obj.GetType.GetProperty(propertyName)
    End If
    If mPropertyInfo Is Nothing Then
      ' The messages refer to obj's type even when the lookup failed on a nested object.
      Throw New ApplicationException($"Property {{ {propertyName} ] not recognised for control: {obj.GetType.Name}")
    End If
    If mPropertyInfo.CanRead Then
      Return mPropertyInfo.GetValue(mObject, Nothing)
    Else
      Throw New ApplicationException($"Unable to read property {{ {propertyName} ] for control: {obj.GetType.Name}")
    End If
  End Function

  ''' <summary>
  ''' The row's PropertyName column picks the action: "Hidden" writes the row's visible property and
  ''' "Disabled" writes its enabled property. Any other value returns without changes.
  ''' </summary>
  Public Sub ApplyToObjectUsingSecurityRow(obj As Object, translatableControlRow As Object, securityRow As Object) Implements IObjectWalkerSecurityManager.ApplyToObjectUsingSecurityRow
    Dim mRow As Object = translatableControlRow
    Dim mPropertyName As String
    Dim mPropertyValue As Object
    '  Security has specified ieither hidden or disabled.
    Select Case CStr(securityRow(SecurityRowColumnIndex.PropertyName))
      Case "Hidden"  '  Deny viewing rights
        ' VisibleProperty and EnabledProperty are read late-bound from the row object, which holds
        ' the property name for this control type.
        mPropertyName = mRow.VisibleProperty
        ' Example: a row naming "Visibility" gets BarItemVisibility.Never, while one naming
        ' "Visible" gets False.
        mPropertyValue = If(mPropertyName = "Visibility", Interfaces.IObjectWalker.BarItemVisibility.Never, False)
        ' Also hides the control's layout item, when a Windows app host is present, so the layout
        ' does not keep an empty slot for it.
        If Not mSysArgs.CoreWinApp Is Nothing Then mSysArgs.CoreWinApp.SetLayoutControlItemVisibilityOfControlIfExists(obj, False)
      Case "Disabled" '  Deny update rights
        mPropertyName = mRow.EnabledProperty
        mPropertyValue = False
      Case Else
        Return
    End Select

    ' Now perofrm our security action.
    mRow = Nothing

    ' An empty property name means the control type has no property to set, so nothing is written
    ' or raised.
    If mPropertyName.Length > 0 Then

      Try
        Dim mPropertyInfo As PropertyInfo = Nothing
        Dim mObject = obj
        ' Same dotted-path walk as GetPropertyValue, so the write lands on the object that owns
        ' the last segment.
        If InStr(mPropertyName, ".") > 0 Then
          Dim parts() As String = Split(mPropertyName, ".")
          For x As Integer = 0 To parts.Length - 1
            mPropertyInfo = mObject.GetType.GetProperty(parts(x))
            If x = parts.Length - 1 Then Exit For
            mObject = mPropertyInfo.GetValue(mObject, Nothing)
          Next
        Else
          mPropertyInfo = obj.GetType.GetProperty(mPropertyName)
        End If
        ' A missing property ends the method without error or event, unlike GetPropertyValue,
        ' which throws.
        If mPropertyInfo Is Nothing Then Exit Sub

        ' Read-only properties are skipped silently and no SecurityApplied event is raised for
        ' them.
        If mPropertyInfo.CanWrite Then
          mPropertyInfo.SetValue(mObject, mPropertyValue, Nothing)
          RaiseEvent SecurityApplied(mObject, mPropertyName, mPropertyValue)
        End If
      Catch ex As Exception
        ' Failures are logged only when error logging is enabled; otherwise they are swallowed and
        ' the object is left as it was.
        If mSysArgs IsNot Nothing AndAlso mSysArgs.ErrorLoggingIsEnabled Then
          Dim mLogMsg As String = String.Concat(System.Reflection.MethodInfo.GetCurrentMethod.Name, " Error: Unable to set property of ", mPropertyName, " to a value of ", mPropertyValue.ToString, " for ", obj.GetType.ToString, ".")
          ErrorLog.LogError(mSysArgs, mLogMsg, ex)
        End If
      End Try
    End If

  End Sub

  ''' <summary>
  ''' Return the Security Object Table for this parent object if it has not already been retrieved.
  ''' </summary>
  ''' <param name="parentName">Parent object's name (name of parent layout control)</param>
  ''' <returns>Data table for this specific parent's controls.</returns>
  Public Function GetSecurityObjectsForCurrentUserAndParentObject(appAssemblyName As String, parentName As String, childName As String, keyName As String) As DataTable Implements IObjectWalkerSecurityManager.GetSecurityObjectsForCurrentUserAndParentObject
    ' Callers get Nothing rather than an empty table when security is disabled and must check for
    ' it.
    If Not _Enabled Then Return Nothing
    Return SecurityStore.GetSecurityObjectsForCurrentUserAndParentObject(appAssemblyName, parentName, childName, keyName)
  End Function

End Class
