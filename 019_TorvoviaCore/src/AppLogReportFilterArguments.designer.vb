Public Class AppLogReportFilterArguments
    Inherits ReportFilter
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

    Public Overrides ReadOnly Property ViewTableName As String
        Get
            Return "vw_AppLog"
        End Get
    End Property

    Private _AppLogID As ReportFilterItem = New ReportFilterItem(Me, "AppLogID", "App Log", System.Data.DbType.Int32)
    Public Property AppLogID() As ReportFilterItem
        Get
            Return _AppLogID
        End Get
        Set(ByVal value As ReportFilterItem)
            _AppLogID = value
        End Set
    End Property
    Private _CreatedDateTime As ReportFilterItem = New ReportFilterItem(Me, "CreatedDateTime", "Created Date Time", System.Data.DbType.DateTime)
    Public Property CreatedDateTime() As ReportFilterItem
        Get
            Return _CreatedDateTime
        End Get
        Set(ByVal value As ReportFilterItem)
            _CreatedDateTime = value
        End Set
    End Property
    Private _AppLogType As ReportFilterItem = New ReportFilterItem(Me, "AppLogType", "App Log Type", System.Data.DbType.String)
    Public Property AppLogType() As ReportFilterItem
        Get
            Return _AppLogType
        End Get
        Set(ByVal value As ReportFilterItem)
            _AppLogType = value
        End Set
    End Property
    Private _AppLogKey As ReportFilterItem = New ReportFilterItem(Me, "AppLogKey", "App Log Key", System.Data.DbType.String)
    Public Property AppLogKey() As ReportFilterItem
        Get
            Return _AppLogKey
        End Get
        Set(ByVal value As ReportFilterItem)
            _AppLogKey = value
        End Set
    End Property
    Private _AppUserId As ReportFilterItem = New ReportFilterItem(Me, "AppUserId", "App User", System.Data.DbType.Int32)
    Public Property AppUserId() As ReportFilterItem
        Get
            Return _AppUserId
        End Get
        Set(ByVal value As ReportFilterItem)
            _AppUserId = value
        End Set
    End Property
    Private _AppUserName As ReportFilterItem = New ReportFilterItem(Me, "AppUserName", "App User Name", System.Data.DbType.String)
    Public Property AppUserName() As ReportFilterItem
        Get
            Return _AppUserName
        End Get
        Set(ByVal value As ReportFilterItem)
            _AppUserName = value
        End Set
    End Property
    Private _ExecutionTimeSeconds As ReportFilterItem = New ReportFilterItem(Me, "ExecutionTimeSeconds", "Execution Time Seconds", System.Data.DbType.Decimal)
    Public Property ExecutionTimeSeconds() As ReportFilterItem
        Get
            Return _ExecutionTimeSeconds
        End Get
        Set(ByVal value As ReportFilterItem)
            _ExecutionTimeSeconds = value
        End Set
    End Property
    Private _IsFlagged As ReportFilterItem = New ReportFilterItem(Me, "IsFlagged", "Is Flagged", System.Data.DbType.Boolean)
    Public Property IsFlagged() As ReportFilterItem
        Get
            Return _IsFlagged
        End Get
        Set(ByVal value As ReportFilterItem)
            _IsFlagged = value
        End Set
    End Property
    Private _AppLogMessage As ReportFilterItem = New ReportFilterItem(Me, "AppLogMessage", "App Log Message", System.Data.DbType.String)
    Public Property AppLogMessage() As ReportFilterItem
        Get
            Return _AppLogMessage
        End Get
        Set(ByVal value As ReportFilterItem)
            _AppLogMessage = value
        End Set
    End Property

    Private m_BaseFilterArgumentsSite As System.ComponentModel.ISite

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

End Class
