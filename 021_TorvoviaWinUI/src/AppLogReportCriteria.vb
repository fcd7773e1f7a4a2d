Imports Torvovia.Core.Data
Imports Torvovia.Core
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors.Controls

''' <summary>
''' This is the Report Criteria User Control for the Report
''' </summary>
Public Class AppLogReportCriteria
    Inherits BaseReportCriteriaControl
    Implements IReportCriteriaControl, IReportCriteriaControlExtended

    ' Assigned report ID
    Public Const REPORT_CRITERIA_CONTROL_GUID_STRING As String = "02253F45-0B48-4D4A-8DA5-B2D24EC7B41E"

    ''' <summary>
    ''' Return the Report Criteria Control ID from the REPORT_CRITERIA_CONTROL_GUID_STRING
    ''' </summary>
    Public Overrides ReadOnly Property ReportCriteriaControlID() As System.Guid Implements IReportCriteriaControl.ReportCriteriaControlID
        Get
            ' A new Guid is built from the constant on each call. The constant is the only source
            ' of this control's ID, so it must stay the same for saved criteria to match this
            ' control.
            Return New System.Guid(REPORT_CRITERIA_CONTROL_GUID_STRING)
        End Get
    End Property

#Region " Report Properties "

    ''' <summary>
    ''' No default icon for this report
    ''' </summary>
    Public ReadOnly Property ReportIcon() As System.Drawing.Icon Implements IReportCriteriaControl.ReportIcon
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Return a icon depicting saved filter arguments
    ''' </summary>
    Public ReadOnly Property ReportIconForSavedFilterArguments() As System.Drawing.Icon Implements IReportCriteriaControl.ReportIconForSavedFilterArguments
        Get
            ' This returns ReportIcon, so it is also Nothing.
            Return ReportIcon
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Dock the Report Criteria User Control in the specified Container. 
    ''' </summary>
    ''' <param name="container">Report Desktop Tab inside of the Tabbed Application or Report Form</param>
    Public Overrides Sub DockInContainer(ByVal container As System.Windows.Forms.Control) Implements IReportCriteriaControl.DockInContainer
        MyBase.DockInContainer(container)
    End Sub

#Region " Initialisation/Re-Initialise "

    ''' <summary>
    ''' Initialise the Report Criteria User Control
    ''' </summary>
    Public Overloads Overrides Sub Init(ByVal sysArgs As Interfaces.ISystemArguments) Implements IReportCriteriaControl.Init

        MyBase.Init(sysArgs)

        ' LoadListControls reads mSysArgs to fetch list data, so it has to run after the base Init
        ' has received sysArgs.
        LoadListControls()

    End Sub

    Public Sub ClearCriteria() Implements IReportCriteriaControl.ClearCriteria

        'Initialise the Report Parameters in the Date Range Control 

        rsDtrCreatedDateTime.Clear()
        ' An empty string selects the "< Any >" item through the property setter.
        AppLogType = ""
        AppLogKey = ""
        ' Nothing is passed to the multi-select to clear its selected IDs.
        AppUserIds = Nothing
        IsFlagged = YesNoAnyState.Any

    End Sub

#End Region

    ''' <summary>
    ''' Get Filter Arguments from Report Criteria User Control.
    ''' They are used in the setup of the DataSource and can be assigned
    ''' to the Filter Parameter. 
    ''' </summary>
    Public Function GetReportArguments() As Torvovia.Interfaces.IFilterArguments Implements IReportCriteriaControl.GetReportArguments

        Dim args As New Torvovia.Core.ReportDataFactory.AppLogReportCriteriaArguments
        With args

            rsDtrCreatedDateTime.SetFilterArgument(args, "Core.vw_AppLog", "CreatedDateTime", "Created Date Time")
            ' Len returns 0 for both Nothing and "", so either one leaves the type filter out.
            ' CmbAppLogType.Text is passed as the readable caption used in the criteria
            ' description.
            If Len(AppLogType) > 0 Then .SetAppLogType(AppLogType, CmbAppLogType.Text, "=")
            If Len(AppLogKey) > 0 Then .SetAppLogKey(AppLogKey, CmbAppLogKey.Text, "=")
            ' The user filter is added only when something is selected in the multi-select. With
            ' no selection, all users are reported.
            If rsMultiAppUserId.HasSelection Then .SetAppUserIds(AppUserIds, rsMultiAppUserId.SelectedCodes)
            ' Unlike the other filters, the flagged state is always written. AnyState is passed
            ' through as a value rather than being left out.
            .IsFlagged("=") = IsFlagged

        End With

        ' This runs after every argument is set, so the dynamic parameters are resolved against
        ' the complete argument set.
        args.UpdateDynamicParameters(mSysArgs)
        GetReportArguments = args

    End Function

    ''' <summary>
    ''' Get a Filter Argument object containing the criteria values
    ''' </summary>
    ''' <returns>A FilterArgument object containing criteria details</returns>
    Public Overrides Function GetCriteriaArguments() As Interfaces.IWelteLix
        Dim args As New Torvovia.Core.ReportDataFactory.AppLogReportCriteriaArguments
        ' The returned arguments carry only the system arguments. None of the current screen
        ' selections are copied into them.
        args.SetSysArgs(mSysArgs)
        Return args
    End Function

    ''' <summary>
    ''' Return True when this control can be used for report scheduling
    ''' </summary>
    Public Overrides ReadOnly Property CanSchedule As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Set Filter Arguments for the Report Criteria User Control.
    ''' </summary>
    Public Sub SetReportArguments(ByVal args As Interfaces.IFilterArguments) Implements IReportCriteriaControl.SetReportArguments

        ' The incoming arguments are wrapped in the report-specific arguments type so the typed
        ' accessors below can read them.
        Dim a As New Torvovia.Core.ReportDataFactory.AppLogReportCriteriaArguments(args)
        ' The dynamic parameters are updated before HasDynamicCreatedDateTime is read, so that
        ' test sees resolved values.
        a.UpdateDynamicParameters(mSysArgs)

        ' A saved dynamic range, such as a relative period, takes priority. The fixed From and To
        ' dates are applied only when no dynamic range was saved.
        If a.HasDynamicCreatedDateTime Then
            rsDtrCreatedDateTime.DynamicRangeSelectedValue = a.CreatedDateTimeDynamicParameterTypeID
        Else
            FromCreatedDateTime = a.FromCreatedDateTime
            ToCreatedDateTime = a.ToCreatedDateTime

        End If

        AppLogType = a.AppLogType("=")
        AppLogKey = a.AppLogKey("=")
        AppUserIds = a.AppUserIds
        IsFlagged = a.IsFlagged("=")
        a = Nothing

    End Sub

    Private _LoadedReportCriteria As ReportCriteriaControlFilterArgument

#Region " Save / Load Report Criteria "
    ''' <summary>
    ''' If the Report Criteria has been loaded from Saved Report Criteria 
    ''' find out from this property.
    ''' </summary>
    Public Overrides ReadOnly Property IsLoadedFromCriteria() As Boolean Implements IReportCriteriaControl.IsLoadedFromCriteria
        Get
            Return MyBase.IsLoadedFromCriteria()
        End Get
    End Property

    ''' <summary>
    ''' When loading from saved criteria, this Property is set for reference.
    ''' This would include information such as the Description and CriteriaName. 
    ''' </summary>
    Public Overrides Property LoadedReportCriteria() As ReportCriteriaControlFilterArgument Implements IReportCriteriaControl.LoadedReportCriteria
        Get
            Return _LoadedReportCriteria
        End Get
        Set(ByVal Value As ReportCriteriaControlFilterArgument)
            _LoadedReportCriteria = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Create a Report
    ''' </summary>
    Public Overrides Function CreateReport() As DevExpress.XtraReports.UI.XtraReport Implements IReportCriteriaControl.CreateReport

        ' This overload reads the current screen selections. The overload that takes args lets a
        ' saved or scheduled argument set be used instead.
        Return CreateReport(GetReportArguments)

    End Function

    ''' <summary>
    ''' Create the Report using the args dataa rather than useing the currently selected data.
    ''' </summary>
    Public Overrides Function CreateReport(ByVal args As Interfaces.IFilterArguments) As DevExpress.XtraReports.UI.XtraReport Implements IReportCriteriaControl.CreateReport

        Try
            Dim Report As New Reporting.AppLogReport(mSysArgs, "App Log Report")

            Report.DataMember = "" 'There is just one data table so no need to specify one
            Report.DataAdapter = Nothing

            ' A DataSource of Nothing is handled by the check below. The criteria description is
            ' taken from args, not from the current screen values.
            Report.DataSource = CreateReportDataSource(IReportCriteriaControl.ReportGenerationMethodIndex.Default, args)
            Report.ReportCriteria = args.GetFilterParametersDescription()

            ' A missing data source shows a warning and returns Nothing. Callers must expect
            ' Nothing as well as a report.
            If Report.DataSource Is Nothing Then
                mSysArgs.ShowErr(Me, "DataSource not set.", Interfaces.IRenreLorError.ErrorDisplayStyle.Warning)
                Return Nothing
            End If

            Return Report
        Catch ex As Exception
            ' Any failure while building the report is shown to the user, and the method falls
            ' through to return Nothing.
            mSysArgs.ShowErr(Me, ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Create the business class that will be used to create the data for the report
    ''' </summary>
    Public Function CreateReportDataSource(ByVal reportMode As IReportCriteriaControl.ReportGenerationMethodIndex) As Object Implements IReportCriteriaControl.CreateReportDataSource
        ' This overload uses the current screen selections. The overload below uses only the args
        ' it is given.
        Return CreateReportDataSource(reportMode, GetReportArguments())
    End Function

    Public Function CreateReportDataSource(ByVal reportMode As IReportCriteriaControl.ReportGenerationMethodIndex, ByVal args As Interfaces.IFilterArguments) As Object Implements IReportCriteriaControl.CreateReportDataSource
        Return ReportDataFactory.GetAppLogReportDataSource(mSysArgs, args)
    End Function

    ''' <summary>
    ''' Validates the Reporting criteria to ensure it is valid.
    ''' Used while trying to create a report.
    ''' </summary>
    Public Function ValidateCriteria() As Boolean Implements IReportCriteriaControl.ValidateCriteria

        Return True
    End Function

    ''' <summary>
    ''' Return the report title
    ''' </summary>
    Public Overrides ReadOnly Property ReportTitle() As String Implements IReportCriteriaControl.ReportTitle
        Get
            Return "App Log Report"
        End Get
    End Property

    Public ReadOnly Property MinimumControlSize() As System.Drawing.Size Implements IReportCriteriaControl.MinimumControlSize
        Get
            Return Me.MinimumSize
        End Get
    End Property

    ''' <summary>
    ''' User Control Design Mode Dimensions - may be toggled with UI button - used for ReportCriteriaForm
    ''' </summary>
    Public Property ReportCriteriaControlSize() As System.Drawing.Size Implements IReportCriteriaControl.ReportCriteriaControlSize
        Get
            Return MyBase.Size
        End Get
        Set(ByVal Value As System.Drawing.Size)
            MyBase.Size = Value
        End Set
    End Property

#Region " Report Generation Method "
    ''' <summary>
    ''' Return the Report Generation Method Caption for the enum Report Generation Method Index
    ''' </summary>
    Public Overrides Function GetReportGenerationMethodCaption(ByVal eMethod As IReportCriteriaControl.ReportGenerationMethodIndex) As String Implements IReportCriteriaControl.GetReportGenerationMethodCaption
        Return MyBase.GetReportGenerationMethodCaption(eMethod)
    End Function

    Public Overrides Function GetSupportedReportGenerationMethods() As IReportCriteriaControl.ReportGenerationMethodIndex() Implements IReportCriteriaControl.GetSupportedReportGenerationMethods
        Return MyBase.GetSupportedReportGenerationMethods()
    End Function

    ''' <summary>
    ''' The report calculation frequency that will be used for generating the report
    ''' </summary>
    Public Property ReportGenerationMethod() As IReportCriteriaControl.ReportGenerationMethodIndex Implements IReportCriteriaControl.ReportGenerationMethod
        Get
            Return mReportGenerationMethod
        End Get
        Set(ByVal value As IReportCriteriaControl.ReportGenerationMethodIndex)
            mReportGenerationMethod = value
        End Set
    End Property

    ''' <summary>
    ''' Return true if the report criteria control only supports report preview mode
    ''' </summary>
    Public Overrides Function SupportsReportGenerationOnly() As Boolean Implements IReportCriteriaControl.SupportsReportGenerationOnly
        Return MyBase.SupportsReportGenerationOnly()
    End Function
#End Region

#Region " Save / Load Report Criteria "

    Public Overloads Function SaveCriteria(ByVal criteriaName As String, ByVal description As String) As Interfaces.IMethodResult Implements IReportCriteriaControl.SaveCriteria
        Return MyBase.SaveCriteria(Me, criteriaName, description)
    End Function

    ''' <summary>
    ''' Load criteria from the Saved Report Criteria for Report Criteria Controls
    ''' </summary>
    Public Overrides Function LoadCriteriaByID(ByVal reportCriteriaControlFilterArgumentID As System.Guid) As Interfaces.IMethodResult Implements IReportCriteriaControl.LoadCriteriaByID
        Dim res As Interfaces.IMethodResult
        res = MyBase.LoadCriteria(Me, reportCriteriaControlFilterArgumentID)

        ' A failed load is returned unchanged before the host form is touched.
        If res.Result <> Interfaces.IMethodResult.MethodResultStatus.GoodResult Then
            Return res
        End If

        ' TypeOf is False when ParentForm is Nothing, so a control that is not hosted in a
        ' ReportForm returns without refreshing any record state.
        If Not TypeOf ParentForm Is ReportForm Then
            Return res
        End If

        CType(ParentForm, ReportForm).RecordStateRefresh()
        Return res
    End Function

#End Region

#Region " ObjectEvents "

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As System.Int64, ByVal Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Get/Set for the inherited FromDate View Property
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FromCreatedDateTime() As DateTime
        Get
            ' The date range control's value is cast straight to DateTime.
            Return CType(rsDtrCreatedDateTime.FromValue, DateTime)
        End Get
        Set(ByVal value As DateTime)
            rsDtrCreatedDateTime.FromValue = value
        End Set
    End Property

    ''' <summary>
    ''' Get/Set for the inherited ToCreatedDateTime View Property
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ToCreatedDateTime() As DateTime
        Get
            Return CType(rsDtrCreatedDateTime.ToValue, DateTime)
        End Get
        Set(ByVal value As DateTime)
            rsDtrCreatedDateTime.ToValue = value
        End Set
    End Property

    ''' <summary>
    ''' Get/Set for the AppLogType View Property
    ''' </summary>
    ''' <value>A String containing the report criteria value.</value>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property AppLogType() As String
        Get
            ' The combo stores the "< Any >" item when there is no filter, but this property
            ' returns an empty string for it. Callers only ever see "" for no filter, and
            ' GetReportArguments relies on that.
            Return ReplaceAnyWithBlankString(CType(CmbAppLogType.EditValue, String))
        End Get
        Set(ByVal value As String)
            ' An empty string is turned into "< Any >" so the combo selects its Any item instead
            ' of a value that is not in the list.
            CmbAppLogType.EditValue = ReplaceBlankStringWithAny(value)
        End Set
    End Property

    ''' <summary>
    ''' Get/Set for the AppLogKey View Property
    ''' </summary>
    ''' <value>A String containing the report criteria value.</value>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property AppLogKey() As String
        Get
            Return ReplaceAnyWithBlankString(CType(CmbAppLogKey.EditValue, String))
        End Get
        Set(ByVal value As String)
            CmbAppLogKey.EditValue = ReplaceBlankStringWithAny(value)
        End Set
    End Property

    ''' <summary>
    ''' Get/Set for the AppUserId Selection of IDs
    ''' </summary>
    ''' <value>A Collection containing the report criteria values.</value>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property AppUserIds As List(Of Object)
        Get
            Return rsMultiAppUserId.SelectedIDs
        End Get
        Set(ByVal value As List(Of Object))
            rsMultiAppUserId.SelectedIDs = value
        End Set
    End Property

    ''' <summary>
    ''' Get/Set for the IsFlagged View Property
    ''' </summary>
    ''' <value>A YesNoAnyState object indicating the report criteria value.</value>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property IsFlagged() As YesNoAnyState
        Get
            Try
                ' Assigning to the property name sets the return value. If reading the control
                ' throws, the exception is swallowed and the getter returns the enum's default
                ' value.
                IsFlagged = rsYseNoAnyIsFlagged.YesNoAnyState
            Catch ex As Exception
            End Try
        End Get
        Set(ByVal value As YesNoAnyState)
            rsYseNoAnyIsFlagged.YesNoAnyState = value
        End Set
    End Property

#End Region
#Region " Methods "

    Private Sub LoadListControls()
        ' App Log Type
        UIHelper.ComboBoxBindDataTable(ReportDataFactory.GetAppLogReportDataSourceByColumn(mSysArgs, "AppLogType", Torvovia.Interfaces.Constants.addItemIndex.AddAnyItem), CmbAppLogType)
        ' This must run after the list is bound, because "" becomes "< Any >" and that item has to
        ' exist in the list to be selected.
        Me.AppLogType = ""

        ' App Log Key
        UIHelper.ComboBoxBindDataTable(ReportDataFactory.GetAppLogReportDataSourceByColumn(mSysArgs, "AppLogKey", Torvovia.Interfaces.Constants.addItemIndex.AddAnyItem), CmbAppLogKey)
        Me.AppLogKey = ""

        ' App User
        rsMultiAppUserId.Init(New Core.AppUser(mSysArgs))

        ' ClearCriteria runs last, so every control starts from the cleared state. The flagged
        ' control moves from its designer default of YesState to AnyState.
        ClearCriteria()
    End Sub

    Private Function ReplaceAnyWithBlankString(ByVal value As String) As String
        'Return a Blank string if the value doesn't return something specific
        If value = "< Any >" Then
            Return String.Empty
        End If

        Return value
    End Function

    Private Function ReplaceBlankStringWithAny(ByVal value As String) As String
        'Return "< Any >" if the value is blank
        If value.Length = 0 Then
            Return "< Any >"
        End If

        Return value
    End Function


    Public Sub Close() Implements IReportCriteriaControl.Close
        ' Dispose also closes the user multi-select, so the control cannot be used after Close.
        Me.Dispose(True)
    End Sub

#End Region

#Region " IReportCriteriaControlExtended "

#Region " Methods "

    ''' <summary>
    ''' By default the data is fetched on demand rather than supplied up front.
    ''' </summary>
    Public Property DataSourceGetMethod As IReportCriteriaControlExtended.DataSourceGetMethodIndex = IReportCriteriaControlExtended.DataSourceGetMethodIndex.DataSourceOnDemand Implements IReportCriteriaControlExtended.DataSourceGetMethod

    Public Function GetDataSource(ByVal displayType As Core.PivotReportingTemplate.DisplayTypeIndex) As Object Implements IReportCriteriaControlExtended.GetDataSource
        ' displayType is ignored, so grid and pivot views get the same data source as the printed
        ' report.
        Return CreateReportDataSource(IReportCriteriaControl.ReportGenerationMethodIndex.Default)
    End Function

    Public Function GetSqlQueryString() As String Implements IReportCriteriaControlExtended.GetSqlQueryString
        ' No SQL text is exposed. The data comes from ReportDataFactory, and IsCustomQuery is
        ' False to match.
        Return String.Empty
    End Function

    Public ReadOnly Property IsCustomQuery() As Boolean Implements IReportCriteriaControlExtended.IsCustomQuery
        Get
            Return False
        End Get
    End Property

    Public Property GridLayoutXML() As String Implements IReportCriteriaControlExtended.GridLayoutXML

    Public Property PivotGridLayoutXML() As String Implements IReportCriteriaControlExtended.PivotGridLayoutXML

    Public ReadOnly Property CriteriaParentForm() As System.Windows.Forms.Form Implements IReportCriteriaControlExtended.CriteriaParentForm
        Get
            Return Me.ParentForm
        End Get
    End Property

#End Region

#End Region


End Class
