Imports Torvovia.Core
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Torvovia.Interfaces
Imports Torvovia.Reporting
''' <summary>
''' Criteria panel for the Application Metrics report: a Dated range plus a multi-select of
''' activities. It builds the filter arguments, data source and report, and saves or reloads the
''' criteria.
''' </summary>
Public Class ApplicationMetricsCriteria
    Inherits BaseReportCriteriaControl
    Implements IReportCriteriaControl, IReportCriteriaControlExtended

#Region " Windows Form Designer generated code "

    ''' <summary>initialises the Form with information provided in the SysArgs</summary>
    ''' <param name="sysArgs">A Structure containing information about the parent 
    ''' Form's environment</param>
    ''' <remarks></remarks>
    Public Overrides Sub Init(ByVal sysArgs As Interfaces.ISystemArguments) Implements IReportCriteriaControl.Init
        ' The base Init runs first so that mSysArgs is set before LoadListControls hands it to the
        ' lookup control.
        MyBase.Init(sysArgs)
        LoadListControls()
    End Sub

#End Region

#Region "Constants"
    'This is a new GUID code to represent this Criteria Control.  Do not change the code or the Criteria Control Arguments associated with this control will no longer be accessible
    Public Const REPORT_CRITERIA_CONTROL_GUID_STRING As String = "DE87C9A1-5EE5-4875-BFCB-574085C1BF7E"
#End Region

    ''' <summary>The unique ID of this Report Criteria Control</summary>
    Public Overrides ReadOnly Property ReportCriteriaControlID As Guid Implements IReportCriteriaControl.ReportCriteriaControlID
        Get
            Return New Guid(REPORT_CRITERIA_CONTROL_GUID_STRING)
        End Get
    End Property

    Public ReadOnly Property ReportIcon As Icon Implements IReportCriteriaControl.ReportIcon
        Get
            ' No icon is supplied, so saved filter arguments show none either.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ReportIconForSavedFilterArguments As Icon Implements IReportCriteriaControl.ReportIconForSavedFilterArguments
        Get
            Return ReportIcon
        End Get
    End Property

    Public Overrides Sub DockInContainer(dockContainer As Control) Implements IReportCriteriaControl.DockInContainer
        MyBase.DockInContainer(dockContainer)
    End Sub

#Region " ClearCriteria "

    ''' <summary>
    ''' Set to the Default values values
    ''' </summary>
    Public Sub ClearCriteria() Implements IReportCriteriaControl.ClearCriteria
        rsDtrDated.Clear()
        ' Nothing clears every selected activity, so the report is not limited by activity.
        ApplicationMetricActivityIds = Nothing
    End Sub

#End Region

#Region "GetReportArguments"

    ''' <summary>
    ''' Return The ApplicationMetricsCriteriaArguments populated with the  selection criteria
    ''' Used to create a Report DataSource and to save the Saved Filter Criteria
    ''' </summary>
    Public Function GetReportArguments() As Interfaces.IFilterArguments Implements IReportCriteriaControl.GetReportArguments

        Dim objArg = New ReportDataFactory.ApplicationMetricsCriteriaArguments
        With objArg
            ' The view and column names are passed as text, so nothing checks them at compile
            ' time.
            rsDtrDated.SetFilterArgument(objArg, "Core.Vw_AppMetrics", "Dated", "Dated")
            ' The activity filter is added only when something is selected. An empty selection
            ' leaves all activities in the report. Both the selected IDs and their codes are
            ' handed on.
            If rsMultiApplicationMetricActivityId.HasSelection Then .SetApplicationMetricActivityIds(ApplicationMetricActivityIds, rsMultiApplicationMetricActivityId.SelectedCodes)

        End With
        ' Dynamic parameters are resolved against mSysArgs before the arguments are returned.
        objArg.UpdateDynamicParameters(mSysArgs)
        Return objArg
    End Function

    ''' <summary>
    ''' Return The current Arguments that define the Report Criteria
    ''' </summary>
    ''' <remarks>
    ''' This is used to save the Report Criteria for scheduling purposes
    ''' </remarks>
    Public Overrides Function GetCriteriaArguments() As Interfaces.IWelteLix
        ' This returns fresh arguments that carry only mSysArgs, not the dates or activities on
        ' screen.
        Dim objArg As New ReportDataFactory.ApplicationMetricsCriteriaArguments
        objArg.SetSysArgs(mSysArgs)
        Return objArg
    End Function

    ''' <summary>
    ''' Gets a value indicating whether this instance can schedule.
    ''' </summary>
    ''' <value><c>true</c> if this instance can schedule; otherwise, <c>false</c>.</value>
    Public Overrides ReadOnly Property CanSchedule() As Boolean
        Get
            Return True
        End Get
    End Property

#End Region

#Region "SetReportArguments"

    ''' <summary>
    ''' Populate the selection criteria associated with this form
    ''' </summary>
    Public Sub SetReportArguments(ByVal args As Interfaces.IFilterArguments) Implements IReportCriteriaControl.SetReportArguments
        Dim objArgs As New ReportDataFactory.ApplicationMetricsCriteriaArguments(args)
        ' Dynamic parameters are resolved before HasDynamicDated is read, so a saved dynamic range
        ' is seen as one.
        objArgs.UpdateDynamicParameters(mSysArgs)
        ' A dynamic range restores the range type, not fixed dates, so the dates are worked out
        ' again when the saved criteria are reused. Fixed dates are copied only when no dynamic
        ' range was saved.
        If objArgs.HasDynamicDated Then
            rsDtrDated.DynamicRangeSelectedValue = objArgs.DatedDynamicParameterTypeID
        Else
            FromDated = objArgs.FromDated
            ToDated = objArgs.ToDated
        End If
        ' The activity selection is always replaced, even when the saved arguments hold none.
        ApplicationMetricActivityIds = objArgs.ApplicationMetricActivityIds
    End Sub

#End Region

    ''' <summary>
    ''' Report Criteria has originated from a saved Criteria argument set 
    ''' that has been previously set using the LoadCriteria method defined for the 
    ''' IReportCriteriaControl Interface
    ''' </summary>
    Public Overrides ReadOnly Property IsLoadedFromCriteria() As Boolean Implements IReportCriteriaControl.IsLoadedFromCriteria
        Get
            Return MyBase.IsLoadedFromCriteria
        End Get
    End Property

    ''' <summary>
    ''' if this Form is to be assoicated to a ReportCriteriaControlFilterArgument record 
    ''' this is a reference to that record
    ''' </summary>
    Public Overrides Property LoadedReportCriteria() As ReportCriteriaControlFilterArgument Implements IReportCriteriaControl.LoadedReportCriteria

#Region "CreateReport"

    ''' <summary>
    ''' Generate the Report using the Report Arguments
    ''' </summary>
    Public Overrides Function CreateReport() As DevExpress.XtraReports.UI.XtraReport Implements IReportCriteriaControl.CreateReport
        ' Builds from whatever is currently on screen.
        Return CreateReport(GetReportArguments)
    End Function

    ''' <summary>
    ''' Generate the Report using the Report Arguments
    ''' </summary>
    ''' <remarks>
    ''' This procedure added to create reports from saved Criteria
    ''' </remarks>
    Public Overrides Function CreateReport(ByVal args As Interfaces.IFilterArguments) As DevExpress.XtraReports.UI.XtraReport Implements IReportCriteriaControl.CreateReport
        Try
            Dim objReport As New ApplicationMetrics(mSysArgs, "Application Metrics")
            ' DataMember and DataAdapter are cleared so the report binds straight to the object
            ' assigned below.
            objReport.DataMember = ""
            objReport.DataAdapter = Nothing
            objReport.DataSource = CreateReportDataSource(IReportCriteriaControl.ReportGenerationMethodIndex.Default, args)
            objReport.ReportCriteria = args.GetFilterParametersDescription
            ' A missing data source gives a warning and Nothing. An exception is shown and also
            ' gives Nothing, so callers must handle Nothing as "no report".
            If objReport.DataSource Is Nothing Then
                mSysArgs.ShowErr(Me, "DataSource not set.", IRenreLorError.ErrorDisplayStyle.Warning)
                Return Nothing
            End If
            Return objReport
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
        Return Nothing
    End Function

#End Region

#Region "CreateReportDataSource"

    ''' <summary>
    ''' Generate the Data used to produce this Report
    ''' </summary>
    ''' <remarks>The Data Source is a table that may be a subset of 
    ''' the data retrieved from the report screen or may be run as a named stored procedure 
    ''' in order to display data entered from the Database Maintenance module
    ''' </remarks>
    Public Function CreateReportDataSource(reportMode As IReportCriteriaControl.ReportGenerationMethodIndex) As Object Implements IReportCriteriaControl.CreateReportDataSource
        Return CreateReportDataSource(reportMode, GetReportArguments)
    End Function

    ''' <summary>
    ''' Generate the Data used to produce this Report
    ''' </summary>
    Public Function CreateReportDataSource(ByVal reportMode As IReportCriteriaControl.ReportGenerationMethodIndex, args As Interfaces.IFilterArguments) As Object Implements IReportCriteriaControl.CreateReportDataSource
        ' reportMode is not used here, so every generation method gets the same factory data.
        Return ReportDataFactory.GetApplicationMetricsDataSource(mSysArgs, args)
    End Function

#End Region

    ''' <summary>
    ''' No combination of criteria is rejected. Leaving everything empty selects all records.
    ''' </summary>
    Public Function ValidateCriteria() As Boolean Implements IReportCriteriaControl.ValidateCriteria
        'No Report Criteria has been selected so All records are selected
        Return True

    End Function

    ''' <summary>gets the Report Title</summary>
    Public Overrides ReadOnly Property ReportTitle() As String Implements IReportCriteriaControl.ReportTitle
        Get
            Return "Application Metrics"
        End Get
    End Property

#Region "Properties"

    Public Overloads ReadOnly Property MinimumControlSize As Size Implements IReportCriteriaControl.MinimumControlSize
        Get
            Return MinimumSize
        End Get
    End Property

    ''' <summary> The Size of the Report Criteria Control </summary>
    Public Overloads Property ReportCriteriaControlSize As Size Implements IReportCriteriaControl.ReportCriteriaControlSize
        Get
            Return Size
        End Get
        Set(value As Size)
            Size = value
        End Set
    End Property

    Public Overrides Function GetReportGenerationMethodCaption(eMethod As IReportCriteriaControl.ReportGenerationMethodIndex) As String Implements IReportCriteriaControl.GetReportGenerationMethodCaption
        Return MyBase.GetReportGenerationMethodCaption(eMethod)
    End Function

    Public Overrides Function GetSupportedReportGenerationMethods() As IReportCriteriaControl.ReportGenerationMethodIndex() Implements IReportCriteriaControl.GetSupportedReportGenerationMethods
        Return MyBase.GetSupportedReportGenerationMethods()
    End Function

    Public Overloads Property ReportGenerationMethod As IReportCriteriaControl.ReportGenerationMethodIndex Implements IReportCriteriaControl.ReportGenerationMethod
        Get
            Return mReportGenerationMethod
        End Get
        Set(value As IReportCriteriaControl.ReportGenerationMethodIndex)
            mReportGenerationMethod = value
        End Set
    End Property

    Public Overrides Function SupportsReportGenerationOnly() As Boolean Implements IReportCriteriaControl.SupportsReportGenerationOnly
        Return MyBase.SupportsReportGenerationOnly()
    End Function

#End Region

#Region "SaveCriteria"

    Public Overloads Function SaveCriteria(criteriaName As String, description As String) As IMethodResult Implements IReportCriteriaControl.SaveCriteria
        Return SaveCriteria(Me, criteriaName, description)
    End Function

#End Region

#Region "LoadCriteria"

    Public Overrides Function LoadCriteriaByID(reportCriteriaControlFilterArgumentId As Guid) As IMethodResult Implements IReportCriteriaControl.LoadCriteriaByID
        Dim objResult As IMethodResult = LoadCriteria(Me, reportCriteriaControlFilterArgumentId)
        ' The parent form is refreshed only after a successful load. A failed result is returned
        ' untouched.
        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objResult

        ' Only a ReportForm host is told to refresh its record state. Other hosts are not
        ' notified.
        If TypeOf ParentForm Is ReportForm Then
            CType(ParentForm, ReportForm).RecordStateRefresh()
        End If
        Return objResult
    End Function

    Private Sub objObjectEvents_evtSendMessage(messageId As Long, message As Object) Handles objObjectEvents.evtSendMessage
    End Sub

#End Region

#Region "Specific Properties"

    <Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FromDated As Date
        Get
            Return CDate(rsDtrDated.FromValue)
        End Get
        Set(value As Date)
            rsDtrDated.FromValue = value
        End Set
    End Property

    <Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ToDated As Date
        Get
            Return CDate(rsDtrDated.ToValue)
        End Get
        Set(value As Date)
            rsDtrDated.ToValue = value
        End Set
    End Property
    <Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ApplicationMetricActivityIds As List(Of Object)
        Get
            ' The IDs are held as Object, as the lookup control stores them. Setting Nothing
            ' clears the selection.
            Return rsMultiApplicationMetricActivityId.SelectedIDs
        End Get
        Set(value As List(Of Object))
            rsMultiApplicationMetricActivityId.SelectedIDs = value
        End Set
    End Property


#End Region

#Region " LoadListControls "

    Private Sub LoadListControls()
        ' The lookup is given its list source before ClearCriteria runs, so the selection is
        ' cleared on a loaded control.
        rsMultiApplicationMetricActivityId.Init(New Core.ApplicationMetricActivity(mSysArgs))
        ClearCriteria()

    End Sub

#End Region

    '===================================================================================================
    ' VALUE CONVERSION ROUTINES BETWEEN NULL STRING AND ANY FOR QUERY PARAMTERS
    '===================================================================================================

#Region " ReplaceAnyWithBlankString "

    ''' <summary>If the Value of a Combo Box is set to "&lt; Any &gt;" return an empty String
    ''' otherwise return the value of the Combo Box </summary>
    ''' <param name="value">The value of the Combo Box</param>
    ''' <returns>value, unless the value is "Any" in which case a Zero  length String is 
    ''' returned as the value for that parameter</returns>
    Private Function ReplaceAnyWithBlankString(ByVal value As String) As String
        ' Only the exact literal, with its spaces and angle brackets, is treated as Any. Any other
        ' text passes through unchanged.
        If value = "< Any >" Then
            Return String.Empty
        End If
        Return value
    End Function

#End Region

#Region " ReplaceBlankStringWithAny "

    ''' <summary>
    ''' If the selected value is a zero-length string return the Any literal.
    ''' If the selected value is not a zero-length string then 
    ''' return the string itself
    ''' </summary>
    ''' <param name="value">The current value of a selection</param>
    ''' <returns>The current value or the Any literal</returns>
    ''' <remarks></remarks>
    Private Function ReplaceBlankStringWithAny(ByVal value As String) As String
        ' Only a zero-length string becomes the Any literal. This reverses
        ' ReplaceAnyWithBlankString.
        If value.Length = 0 Then Return "< Any >"
        Return value
    End Function

#End Region

#Region "Close"

    Public Sub Close() Implements IReportCriteriaControl.Close
        ' Disposing also closes the activity lookup and drops objObjectEvents, so the control
        ' cannot be used after Close.
        Dispose(True)

    End Sub

#End Region

#Region "Report Form Specific Code"

    ''' <summary>
    ''' Option , set by ReportFormbase object  to define which Criteria Control Method will be used to 
    ''' get the data displayed on a report, see also IReportCriteriaControlExtended.DataSourceGetMethodIndex
    ''' </summary>
    Private _dataSourceGetMethod As IReportCriteriaControlExtended.DataSourceGetMethodIndex = IReportCriteriaControlExtended.DataSourceGetMethodIndex.DataSourceOnDemand

    ''' <summary>
    ''' Starts as DataSourceOnDemand until the hosting report form changes it.
    ''' </summary>
    Public Property DataSourceGetMethod As IReportCriteriaControlExtended.DataSourceGetMethodIndex Implements IReportCriteriaControlExtended.DataSourceGetMethod
        Get
            Return _dataSourceGetMethod
        End Get
        Set(value As IReportCriteriaControlExtended.DataSourceGetMethodIndex)
            _dataSourceGetMethod = value
        End Set
    End Property

    Public Function GetDataSource(displayType As PivotReportingTemplate.DisplayTypeIndex) As Object Implements IReportCriteriaControlExtended.GetDataSource
        ' displayType is not used. Grid and pivot views get the same data source as the report,
        ' built from the criteria on screen.
        Return CreateReportDataSource(IReportCriteriaControl.ReportGenerationMethodIndex.Default)
    End Function

#End Region

#Region "Report Control Form Specific Code"

    Public Function GetSqlQueryString() As String Implements IReportCriteriaControlExtended.GetSqlQueryString
        ' There is no SQL text for this control, which matches IsCustomQuery returning False.
        Return String.Empty
    End Function

    Public ReadOnly Property IsCustomQuery() As Boolean Implements IReportCriteriaControlExtended.IsCustomQuery
        Get
            Return False
        End Get
    End Property

    Public Property GridLayoutXML As String Implements IReportCriteriaControlExtended.GridLayoutXML

    Public Property PivotGridLayoutXML As String Implements IReportCriteriaControlExtended.PivotGridLayoutXML

    Public ReadOnly Property CriteriaParentForm() As Form Implements IReportCriteriaControlExtended.CriteriaParentForm
        Get
            Return ParentForm
        End Get
    End Property

#End Region
End Class
