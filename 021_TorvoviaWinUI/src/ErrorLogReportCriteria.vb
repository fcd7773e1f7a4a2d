' Holds the criteria screen for the error-log report: a multi-select of application users, an
' error-time range that is either fixed or dynamic, and a yes/no/any state for whether an entry
' was submitted. GetReportArguments turns the screen into an ErrorLogReportCriteriaArguments
' object, and SetReportArguments copies such an object back onto the screen, which is how saved
' criteria are restored. CreateReport and CreateReportDataSource turn those arguments into data.
' Pivot modes get a LINQ source over Core.vw_ErrorLog, and every other mode goes through
' GetErrorLogReportDataSource. Init must run before use, because it supplies mSysArgs, which the
' user list, the date handling and every data source depend on.
Option Strict On
Option Explicit On 

Imports Torvovia.Core
Imports Torvovia.Core.ReportDataFactory
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports DevExpress.XtraReports.UI

Public Class ErrorLogReportCriteria

    Inherits BaseReportCriteriaControlV2

    ''' <summary>
    ''' ReportCriteriaManager.CreateCriteriaControl compares this constant with the upper-cased Guid
    ''' text, so it must stay upper-case and keep its hyphens.
    ''' </summary>
    Public Const REPORT_CRITERIA_CONTROL_GUID_STRING As String = "81E74927-8AE6-442F-B23D-7EFF7C36159D"
    
    Public Sub New()
        MyBase.New()

        InitializeComponent()
  
    End Sub


    ''' <summary>
    ''' Parses the constant on each read, and each result compares equal to the others.
    ''' </summary>
    Public Overrides ReadOnly Property ReportCriteriaControlID As System.Guid
        Get
            Return New System.Guid(REPORT_CRITERIA_CONTROL_GUID_STRING)
        End Get
    End Property
    Public Overrides ReadOnly Property ReportIcon As System.Drawing.Icon

        Get
            Return My.Resources.computerI
        End Get
    End Property
    ''' <summary>
    ''' Saved filter arguments are shown with the same icon as the report itself.
    ''' </summary>
    Public Overrides ReadOnly Property ReportIconForSavedFilterArguments As System.Drawing.Icon
        Get
            Return ReportIcon
        End Get
    End Property

    
    Public Overrides Sub DockInContainer(ByVal dockContainer As System.Windows.Forms.Control)

        MyBase.DockInContainer(dockContainer)

    End Sub


    ''' <summary>
    ''' The base call comes first so that mSysArgs is already set when LoadListControls builds the
    ''' user list from it.
    ''' </summary>
    Public Overrides Sub Init(ByVal sysArgs As ISystemArguments)
        MyBase.Init(sysArgs)

        LoadListControls()
    End Sub

    ''' <summary>
    ''' Resets all three criteria: no user selection, an empty error-time range and Any for
    ''' Submitted.
    ''' </summary>
    Public Overrides Sub ClearCriteria()

        AppUserIds = Nothing
        rsDtrErrorTime.Clear()
        Submitted = YesNoAnyState.Any
    End Sub

    ''' <summary>
    ''' Builds a fresh arguments object from the current screen state. User ids are added only when
    ''' some are selected, so with no selection there is no user filter.
    ''' </summary>
    Public Overrides Function GetReportArguments() As IFilterArguments

        Dim args As ErrorLogReportCriteriaArguments = New ErrorLogReportCriteriaArguments()

        With args

            If Me.rsMultiAppUserId.HasSelection Then
                .SetAppUserIds(Me.AppUserIds, Me.rsMultiAppUserId.SelectedCodes)
            End If

            ' The range control writes its own filter into args, for the ErrorTime column of
            ' Core.vw_ErrorLog, captioned Error Time.
            Me.rsDtrErrorTime.SetFilterArgument(CType(args, FilterArguments), "Core.vw_ErrorLog", "ErrorTime", "Error Time")

            ' The Submitted value is stored under the "=" key every time, including when it is
            ' Any. SetReportArguments reads it back with the same key.
            .Submitted("=") = Me.Submitted


        End With

        ' This runs last, after the range filter has been written into args.
        args.UpdateDynamicParameters(Me.mSysArgs) 'for dynamic date parameters

        Return args

    End Function

    ''' <summary>
    ''' Returns an empty arguments object that carries only the system arguments, unlike
    ''' GetReportArguments, which reads the screen.
    ''' </summary>
    Public Overrides Function GetCriteriaArguments() As Torvovia.Interfaces.IWelteLix
        Dim criteriaArgs As New ErrorLogReportCriteriaArguments()
        criteriaArgs.SetSysArgs(Me.mSysArgs)
        Return criteriaArgs
    End Function

    Public Overrides ReadOnly Property CanSchedule As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Works in the opposite direction to GetReportArguments. The incoming args are cast to
    ''' FilterArguments, so any other IFilterArguments type throws InvalidCastException, and they
    ''' are wrapped before their values are pushed into the controls.
    ''' </summary>
    Public Overrides Sub SetReportArguments(ByVal args As IFilterArguments)

        Dim calArgs As ErrorLogReportCriteriaArguments
        calArgs = New ErrorLogReportCriteriaArguments(CType(args, FilterArguments))

        calArgs.UpdateDynamicParameters(mSysArgs) 'for dynamic date parameters

        With calArgs

            Me.AppUserIds = .AppUserIds

            ' For a saved dynamic range only the range type id is restored, and the control works
            ' out the dates itself. A fixed range copies both ends instead.
            If calArgs.HasDynamicErrorTime() Then
                Me.rsDtrErrorTime.DynamicRangeSelectedValue = .ErrorTimeDynamicParameterTypeID
            Else
                Me.FromErrorTime = .FromErrorTime
                Me.ToErrorTime = .ToErrorTime
            End If

            Me.Submitted = .Submitted("=")

        End With
    End Sub

    Public Overrides ReadOnly Property IsLoadedFromCriteria As Boolean

        Get


            Return MyBase.IsLoadedFromCriteria
        End Get

    End Property

    Public Overrides Function CreateReport() As DevExpress.XtraReports.UI.XtraReport
        ' Builds the report from whatever the screen holds at this moment.
        Return Me.CreateReport(Me.GetReportArguments())
    End Function
    ''' <summary>
    ''' Any exception is shown through ShowErr and Nothing is returned, so callers must expect
    ''' Nothing. Clearing DataMember and DataAdapter makes the report bind straight to the object
    ''' returned by CreateReportDataSource.
    ''' </summary>
    Public Overrides Function CreateReport(ByVal args As IFilterArguments) As DevExpress.XtraReports.UI.XtraReport
        Try
            Dim rpt As ErrorLogReport = New ErrorLogReport(Me.mSysArgs, "Error Log Report")
            rpt.DataMember = ""
            rpt.DataAdapter = Nothing
            rpt.DataSource = CreateReportDataSource(IReportCriteriaControl.ReportGenerationMethodIndex.Default, args)
            ' Stores the readable summary of the filters on the report so it can be shown with the
            ' data.
            rpt.ReportCriteria = args.GetFilterParametersDescription()

            ' When no data source comes back, the user sees an information message rather than an
            ' error, and the report is dropped.
            If rpt.DataSource Is Nothing Then
                mSysArgs.ShowErr(Me, "DataSource not set.", Interfaces.IRenreLorError.ErrorDisplayStyle.Information)
                Return Nothing
            End If
            Return rpt
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
        Return Nothing
    End Function

    Public Overrides Function CreateReportDataSource(ByVal reportMode As IReportCriteriaControl.ReportGenerationMethodIndex) As Object
        Return CreateReportDataSource(reportMode, GetReportArguments)
    End Function
    ''' <summary>
    ''' Three pivot modes (Both, Chart and Linq) get a LINQ data source over Core.vw_ErrorLog that
    ''' uses only args.FilterParameters. Every other mode, Default included, falls to Case Else.
    ''' </summary>
    Public Overrides Function CreateReportDataSource(ByVal reportMode As IReportCriteriaControl.ReportGenerationMethodIndex, ByVal args As IFilterArguments) As Object

        Select Case reportMode

            Case IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Both, IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Chart, IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Linq

                Dim linqDsArgs As New LinqDataSourceArguments(Me.mSysArgs.Db.ConnectionString)
                linqDsArgs.FilterParameters = args.FilterParameters
                linqDsArgs.TableOrViewName = "Core.vw_ErrorLog"

                Dim factory As New LinqDataSourceFactory()
                Return factory.CreateLinqReportDataSource(linqDsArgs)

            Case Else
                ' The cast requires args to be ErrorLogReportCriteriaArguments. Otherwise it
                ' throws InvalidCastException, which CreateReport catches and shows.
                Return (GetErrorLogReportDataSource(Me.mSysArgs, CType(args, ErrorLogReportCriteriaArguments)))
        End Select

    End Function
    Public Overrides Function ValidateCriteria() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ReportTitle() As String

        Get
            Return "Error Log Report"
        End Get

    End Property

    Public Overrides ReadOnly Property MinimumControlSize() As Size
        Get
            Return Me.MinimumSize
        End Get
    End Property
    Public Overrides Function GetReportGenerationMethodCaption(ByVal eMethod As IReportCriteriaControl.ReportGenerationMethodIndex) As String
        Return MyBase.GetReportGenerationMethodCaption(eMethod)
    End Function

    Public Overrides Function GetSupportedReportGenerationMethods() As IReportCriteriaControl.ReportGenerationMethodIndex()
        ' Offers two modes: the LINQ pivot and Default.
        Return New IReportCriteriaControl.ReportGenerationMethodIndex() {IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Linq, IReportCriteriaControl.ReportGenerationMethodIndex.Default}
    End Function

    Public Overrides Function SupportsReportGenerationOnly() As Boolean
        Return MyBase.SupportsReportGenerationOnly
    End Function

    Public Overrides Function SaveCriteria(ByVal criteriaName As String, ByVal description As String) As Torvovia.Interfaces.IMethodResult
        Return SaveCriteria(CType(Me, IReportCriteriaControl), criteriaName, description)
    End Function

    ''' <summary>
    ''' Loads the saved criteria through the base LoadCriteria. Any status other than Passed is
    ''' returned at once, with no refresh. On success, a ReportForm parent is told to refresh its
    ''' record state.
    ''' </summary>
    Public Overrides Function LoadCriteriaByID(ByVal reportCriteriaControlFilterArgumentId As System.Guid) As Torvovia.Interfaces.IMethodResult

        Dim MethodResult As IMethodResult = LoadCriteria(CType(Me, IReportCriteriaControl), reportCriteriaControlFilterArgumentId)

        If MethodResult.Result <> IMethodResult.MethodResultStatus.Passed Then
            Return MethodResult
        End If

        If TypeOf Me.ParentForm Is Torvovia.WinUI.ReportForm Then
            CType(Me.ParentForm, ReportForm).RecordStateRefresh()
        End If
        Return MethodResult
    End Function


    Private Sub objObjectEvents_evtSendMessage(ByVal messageId As Long, ByVal message As Object)

    End Sub

#Region "  Criteria Control Properties  "


    ''' <summary>
    ''' Hidden from the designer and never serialized, because the value lives only in the
    ''' multi-select control; reads and writes go straight through to it.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property AppUserIds() As List(Of Object)
        Get
            Return Me.rsMultiAppUserId.SelectedIDs
        End Get
        Set(ByVal value As List(Of Object))
            rsMultiAppUserId.SelectedIDs = value
        End Set
    End Property

    ''' <summary>
    ''' The From end of a fixed error-time range. SetReportArguments writes it only when the saved
    ''' criteria have no dynamic range.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property FromErrorTime() As Date
        Get
            Return CDate(Me.rsDtrErrorTime.FromValue)
        End Get
        Set(ByVal value As Date)
            Me.rsDtrErrorTime.FromValue = value
        End Set
    End Property

    ''' <summary>
    ''' The To end of a fixed error-time range, set together with FromErrorTime.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property ToErrorTime() As Date
        Get
            Return CDate(Me.rsDtrErrorTime.ToValue)
        End Get
        Set(ByVal value As Date)
            Me.rsDtrErrorTime.ToValue = value
        End Set
    End Property

    ''' <summary>
    ''' Stored in the yes/no/any control and exchanged with the arguments under the "=" key.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Submitted() As YesNoAnyState
        Get
            Try
                Return rsYseNoAnySubmitted.YesNoAnyState
            Catch
            End Try
        End Get
        Set(ByVal value As YesNoAnyState)
            rsYseNoAnySubmitted.YesNoAnyState = value
        End Set
    End Property

#End Region

#Region " LoadListControls "

    ''' <summary>
    ''' Fills the user multi-select from an AppUser built on mSysArgs, then clears every criterion
    ''' so the screen starts from a known state.
    ''' </summary>
    Private Sub LoadListControls()

        Me.rsMultiAppUserId.Init(New AppUser(Me.mSysArgs))

        'Init the non loaded criteria controls
        ClearCriteria()
    End Sub

#End Region


    Public Overrides Sub Close()
        ' Closing disposes the control itself, so it cannot be used after Close.
        Me.Dispose(True)
    End Sub

    Public Overrides Function GetDataSource(ByVal displayType As PivotReportingTemplate.DisplayTypeIndex) As Object
        ' Ignores displayType and always builds the Default data source from the current screen.
        Return CreateReportDataSource(IReportCriteriaControl.ReportGenerationMethodIndex.Default)
    End Function
    Public Overrides Function GetSqlQueryString() As String
        Return String.Empty
    End Function
    Public Overrides ReadOnly Property IsCustomQuery As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Each call makes a new LinqServerModeSource and replaces the field. The data context is built
    ''' from the connection string in mSysArgs.Db.
    ''' </summary>
    Public Overrides Function CreateLinqReportDataSource(ByVal args As IFilterArguments) As Object

        ' Get the vwErrorLog linq object to query against
        Dim vwErrorLogLinqObject = _
            (New ViewsDataContexts(mSysArgs.Db.ConnectionString)).vw_ErrorLog

        ' Assign the LinqServerModeSource the ElementType and 
        '   the filtered QueryableSource list 
        Me.LinqServerModeSource1 = New DevExpress.Data.Linq.LinqServerModeSource
        ' ElementType has to match the row type of the queryable source that is assigned next.
        Me.LinqServerModeSource1.ElementType = GetType(Torvovia.Core.vw_ErrorLog)
        Me.LinqServerModeSource1.QueryableSource = _
            Torvovia.Core.LinqFilterHelper(Of vw_ErrorLog).CreateFilteredLinqQuery(vwErrorLogLinqObject, args)

        Return LinqServerModeSource1

    End Function


    ''' <summary>
    ''' The setter detaches evtSendMessage from the previous object before replacing it and attaches
    ''' it to the new one. This way the handler is wired to at most the current object, and setting
    ''' Nothing removes the wiring completely.
    ''' </summary>
    Protected Friend Shadows Property objObjectEvents() As Torvovia.Interfaces.IObjectEvents
        Get
            Return MyBase.objObjectEvents
        End Get

        Set(ByVal Value As Interfaces.IObjectEvents)

            ' If we previously set objObjectEvents object, then remove
            ' the existing wiring.
            If Not (MyBase.objObjectEvents Is Nothing) Then

                RemoveHandler MyBase.objObjectEvents.evtSendMessage, _
                    AddressOf Me.objObjectEvents_evtSendMessage

            End If

            ' Assign the member variable.
            MyBase.objObjectEvents = Value

            ' If we are setting objObjectEvents to a valid object reference,
            ' then add the wiring.
            If Not (MyBase.objObjectEvents Is Nothing) Then

                AddHandler MyBase.objObjectEvents.evtSendMessage, _
                    AddressOf Me.objObjectEvents_evtSendMessage

            End If
        End Set
    End Property


End Class
