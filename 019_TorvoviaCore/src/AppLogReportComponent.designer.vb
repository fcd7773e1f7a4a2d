Partial Public Class AppLogReportComponent
    Inherits FilterArguments
    Implements System.ComponentModel.IComponent

#Region "Component Designer generated code"

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    Public Sub New(args As FilterArguments)
        LoadFromBaseArgs(args)
    End Sub

    Public Const ViewTableName As String = "Core.vw_AppLog"

    Private m_BaseFilterArgumentsSite As System.ComponentModel.ISite

    Public Sub SetAppLogID(value As Int32, ByVal description As String, Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "AppLogID", System.Data.DbType.Int32, value, arithOperator, "App Log" & arithOperator & " " & description, "AppLogID")
    End Sub

    Public Property AppLogID(Optional ByVal arithOperator As String = "=") As Int32
        Get
            Return GetFilterValue(Of Int32)(ViewTableName, "AppLogID", 0)
        End Get
        Set(value As Int32)
            SetFilter(ViewTableName, "AppLogID", System.Data.DbType.Int32, value, arithOperator, "App Log " & arithOperator & " " & Convert.ToString(value), "AppLogID")
        End Set
    End Property

    Public Sub SetCreatedDateTime(value As DateTime, ByVal description As String, Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator, "Created Date Time" & arithOperator & " " & description, "CreatedDateTime")
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
        Get
            Return GetFilterValue(Of DateTime)(ViewTableName, "CreatedDateTime", DateTime.MinValue)
        End Get
        Set(ByVal value As DateTime)
            SetFilter(ViewTableName, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator, "Created Date Time " & arithOperator & " " & Convert.ToString(value), "CreatedDateTime")
        End Set
    End Property

    Public Function HasDynamicCreatedDateTime() As Boolean
        Return HasDynamicParameter(ViewTableName, "CreatedDateTime")
    End Function

    Public Property CreatedDateTimeDynamicParameterTypeID() As String
        Get
            Dim dynamicParameter = GetDynamicFilterParameter(ViewTableName, "CreatedDateTime")
            If dynamicParameter Is Nothing Then
                Return String.Empty
            End If
            Return dynamicParameter.DynamicParameterTypeID
        End Get
        Set(value As String)
            SetDynamicFilter(ViewTableName, "CreatedDateTime", System.Data.DbType.DateTime, value, "CreatedDateTime")
        End Set
    End Property

    Public Sub SetCreatedDateTimeDateRange(fromDate As Date, toDate As Date)
        SetDateRange(ViewTableName, "CreatedDateTime", fromDate, toDate, "Created Date Time >= " & fromDate.ToShortDateString(), "Created Date Time <= " & toDate.ToShortDateString())
    End Sub

    Public Property FromCreatedDateTime() As Date
        Get
            Return GetFilterValue(Of Date)(ViewTableName, GetFromParameterName("CreatedDateTime"), Torvovia.Interfaces.Constants.EmptyDateValue)
        End Get
        Set(theValue As Date)
            SetFilter(ViewTableName, GetFromParameterName("CreatedDateTime"), DbType.DateTime, theValue, ">=", "Created Date Time >= " & theValue.ToShortDateString())
        End Set
    End Property

    Public Property ToCreatedDateTime() As Date
        Get
            Return GetFilterValue(Of Date)(ViewTableName, GetToParameterName("CreatedDateTime"), Torvovia.Interfaces.Constants.EmptyDateValue)
        End Get
        Set(theValue As Date)
            SetFilter(ViewTableName, GetToParameterName("CreatedDateTime"), DbType.DateTime, theValue, "<=", "Created Date Time <= " & theValue.ToShortDateString())
        End Set
    End Property

    Public Sub SetAppLogType(value As String, ByVal description As String, Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "AppLogType", System.Data.DbType.String, value, arithOperator, "App Log Type" & arithOperator & " " & description, "AppLogType")
    End Sub

    Public Property AppLogType(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(ViewTableName, "AppLogType", String.Empty)
        End Get
        Set(value As String)
            SetFilter(ViewTableName, "AppLogType", System.Data.DbType.String, value, arithOperator, "App Log Type " & arithOperator & " " & Convert.ToString(value), "AppLogType")
        End Set
    End Property

    Public Sub SetAppLogKey(value As String, ByVal description As String, Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "AppLogKey", System.Data.DbType.String, value, arithOperator, "App Log Key" & arithOperator & " " & description, "AppLogKey")
    End Sub

    Public Property AppLogKey(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(ViewTableName, "AppLogKey", String.Empty)
        End Get
        Set(value As String)
            SetFilter(ViewTableName, "AppLogKey", System.Data.DbType.String, value, arithOperator, "App Log Key " & arithOperator & " " & Convert.ToString(value), "AppLogKey")
        End Set
    End Property

    Public Sub SetAppUserID(value As Int32, ByVal description As String, Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "AppUserId", System.Data.DbType.Int32, value, arithOperator, "App User" & arithOperator & " " & description, "AppUserId")
    End Sub

    Public Property AppUserID(Optional ByVal arithOperator As String = "=") As Int32
        Get
            Return GetFilterValue(Of Int32)(ViewTableName, "AppUserId", 0)
        End Get
        Set(value As Int32)
            SetFilter(ViewTableName, "AppUserId", System.Data.DbType.Int32, value, arithOperator, "App User " & arithOperator & " " & Convert.ToString(value), "AppUserId")
        End Set
    End Property

    Public Sub SetAppUserName(value As String, ByVal description As String, Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "AppUserName", System.Data.DbType.String, value, arithOperator, "App User Name" & arithOperator & " " & description, "AppUserName")
    End Sub

    Public Property AppUserName(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(ViewTableName, "AppUserName", String.Empty)
        End Get
        Set(value As String)
            SetFilter(ViewTableName, "AppUserName", System.Data.DbType.String, value, arithOperator, "App User Name " & arithOperator & " " & Convert.ToString(value), "AppUserName")
        End Set
    End Property

    Public Sub SetExecutionTimeSeconds(value As Decimal, ByVal description As String, Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "ExecutionTimeSeconds", System.Data.DbType.Decimal, value, arithOperator, "Execution Time Seconds" & arithOperator & " " & description, "ExecutionTimeSeconds")
    End Sub

    Public Property ExecutionTimeSeconds(Optional ByVal arithOperator As String = "=") As Decimal
        Get
            Return GetFilterValue(Of Decimal)(ViewTableName, "ExecutionTimeSeconds", 0D)
        End Get
        Set(value As Decimal)
            SetFilter(ViewTableName, "ExecutionTimeSeconds", System.Data.DbType.Decimal, value, arithOperator, "Execution Time Seconds " & arithOperator & " " & Convert.ToString(value), "ExecutionTimeSeconds")
        End Set
    End Property

    Public Property IsFlagged(Optional ByVal arithOperator As String = "=") As Data.YesNoAnyState
        Get
            Return GetFilterValue(Of Data.YesNoAnyState)(ViewTableName, "IsFlagged", Data.YesNoAnyState.Any)
        End Get
        Set(value As Data.YesNoAnyState)
            SetYesNoAnyStateFilter(ViewTableName, "IsFlagged", value, arithOperator, "Is Flagged" & arithOperator & " " & Convert.ToString(value))
        End Set
    End Property

    Public Sub SetAppLogMessage(value As String, ByVal description As String, Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "AppLogMessage", System.Data.DbType.String, value, arithOperator, "App Log Message" & arithOperator & " " & description, "AppLogMessage")
    End Sub

    Public Property AppLogMessage(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(ViewTableName, "AppLogMessage", String.Empty)
        End Get
        Set(value As String)
            SetFilter(ViewTableName, "AppLogMessage", System.Data.DbType.String, value, arithOperator, "App Log Message " & arithOperator & " " & Convert.ToString(value), "AppLogMessage")
        End Set
    End Property

    Public Event Disposed As EventHandler Implements System.ComponentModel.IComponent.Disposed

    Public Property Site As System.ComponentModel.ISite Implements System.ComponentModel.IComponent.Site
        Get
            Return m_BaseFilterArgumentsSite
        End Get
        Set(value As System.ComponentModel.ISite)
            m_BaseFilterArgumentsSite = value
        End Set
    End Property

    Public Overrides Function GetHashCode() As Integer
        Dim retval = MyBase.GetHashCode()
        Return retval
    End Function

    Public Overrides Function ToString() As String
        Return "AppLogReportCriteria"
    End Function

    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        RaiseEvent Disposed(Me, EventArgs.Empty)
    End Sub

    Public Class FieldNames

    End Class

End Class
