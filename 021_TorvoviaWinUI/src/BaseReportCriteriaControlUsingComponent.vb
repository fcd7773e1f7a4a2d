Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports System.ComponentModel
Imports System.Drawing.Design
Imports DevExpress.XtraReports.UI

' ''' <summary>
' ''' The base class for Criteria Controls that stand alone (not within the framework of DevExpress Collection Controls)
' ''' </summary>
' ''' <remarks></remarks>
Partial Public Class BaseReportCriteriaControlUsingComponent
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IReportCriteriaControlExtended, IReportCriteriaControl


    Public Property DataSourceGetMethod As IReportCriteriaControlExtended.DataSourceGetMethodIndex = IReportCriteriaControlExtended.DataSourceGetMethodIndex.DataSourceOnDemand Implements IReportCriteriaControlExtended.DataSourceGetMethod

    ''' <summary>
    ''' displayType is ignored. Data is always built with the Default method from the current
    ''' control values.
    ''' </summary>
    Public Function GetDataSource(displayType As PivotReportingTemplate.DisplayTypeIndex) As Object Implements IReportCriteriaControlExtended.GetDataSource
        Return CreateReportDataSource(IReportCriteriaControl.ReportGenerationMethodIndex.Default)
    End Function

    Public Function GetSqlQueryString() As String Implements IReportCriteriaControlExtended.GetSqlQueryString
        Return String.Empty
    End Function

    Public ReadOnly Property IsCustomQuery As Boolean Implements IReportCriteriaControlExtended.IsCustomQuery
        Get
            Return False
        End Get
    End Property

    Public Property GridLayoutXML As String Implements IReportCriteriaControlExtended.GridLayoutXML
    Private _PivotGridLayoutXML As String
    Public Property PivotGridLayoutXML As String Implements IReportCriteriaControlExtended.PivotGridLayoutXML
        Get
            Return Me._PivotGridLayoutXML
        End Get
        Set(value As String)
            Me._PivotGridLayoutXML = value
        End Set
    End Property

    ''' <summary>
    ''' This is Nothing while the control is not placed on a form.
    ''' </summary>
    Public ReadOnly Property CriteriaParentForm As Form Implements IReportCriteriaControlExtended.CriteriaParentForm
        Get
            Return ParentForm
        End Get
    End Property

    Public Event AfterGetReportArguments(reportFilter As ReportFilter)
    Public Event AfterClearCriteria()
    Public Event BeforeCreateReport(filterArguments As IFilterArguments)
    Public Event AfterCreateReport(report As XtraReport)

    Public Event BeforeSetReportArguments(repFilt As ReportFilter)


    Public Overridable Sub ClearCriteria() Implements IReportCriteriaControl.ClearCriteria

        ' Clear all controls in this report
        For Each ctl As rsUIToFilterArgsControl In ReportFilterHelpers

            ctl.Clear()

        Next

    End Sub


    Private _ReportFilter As ReportFilter
    <Browsable(True), Editor(GetType(FilterArgumentsComponentTypeEditor), GetType(UITypeEditor))>
    Public Property ReportFilter As ReportFilter
        Get
            Return _ReportFilter
        End Get
        Set(value As ReportFilter)
            _ReportFilter = value
        End Set
    End Property

    Protected ReadOnly Property ReportFilterHelpers As List(Of rsUIToFilterArgsControl)
        Get
            ' The list is rebuilt on every read and sorted by TabIndex. Helpers therefore write to
            ' and read from the filter in tab order, and a later helper can overwrite a value an
            ' earlier one set.
            Return (From controls In AllControls.OfType(Of rsUIToFilterArgsControl)() Order By controls.TabIndex Ascending).ToList()

        End Get
    End Property


    Public Overridable Sub ClearCriteria(control As BaseEdit)

        ' Sets the editor to zero, not Nothing.
        control.EditValue = 0


    End Sub

    Public Overridable Function CreateReport() As XtraReport Implements IReportCriteriaControl.CreateReport

        Return CreateReport(GetReportArguments())

    End Function

    Public Overridable Function Report() As XtraReport
        Return Nothing
    End Function

    Public Overridable Function CreateReport(args As IFilterArguments) As XtraReport Implements IReportCriteriaControl.CreateReport


        Try

            ' ****** CREATE REPORT
            ' - Create New Report.
            ' - Fill DataSource for the Report Based on the Criteria (Created by Calling the FillReportData Function and Passing
            '   it the Criteria, to Error Trap for Specifics of Criteria):

            Dim report As DevExpress.XtraReports.UI.XtraReport

            RaiseEvent BeforeCreateReport(args)
            ' - Create the Report:
            report = Me.Report()

            With report

                ' An empty DataMember binds the report to the data source as a whole, not to a
                ' named member of it.
                .DataMember = ""
                .DataAdapter = Nothing

                ' - Setup Initialization Code for Report:
                .DataSource = CreateReportDataSource(IReportCriteriaControl.ReportGenerationMethodIndex.Default, args)      ' Created by Report and Passed to GenRep:
                '                                             (All Reports have Criteria String Property that Must be Filled-In)

                If TypeOf report Is IRadReport Then
                    Dim radRep As IRadReport
                    radRep = report
                    ' The criteria description is set before the row check, even though an empty
                    ' result discards the report.
                    radRep.ReportCriteria = args.GetFilterParametersDescription
                End If

                ' ****** PREPARE DATA FOR REPORT
                ' - If it is Determined that There is No Data to Fill the Report with, Do Not Load the Report and Don't Generate the Data Source that it Will Use.
                '   Instead, Notify the User that There is No Data to Report for the Criteria Entered. 

                ' Determine if the Report Found Any Data to Create:
                If .DataSource Is Nothing OrElse CType(.DataSource, DataTable).Rows.Count = 0 Then

                    ' No Data for the Report Created.
                    ' - Determine Why:

                    ' Notify User:
                    mSysArgs.ShowErr(Me, "There are no records found with the specified criteria.", IRenreLorError.ErrorDisplayStyle.JustText)

                    ' Report Not Generated:
                    Return Nothing

                Else

                    ' Data Found.

                End If

            End With

            ' Only raised when the data source has at least one row.
            RaiseEvent AfterCreateReport(report)

            ' ****** RETURN REPORT
            ' - Return the Newly Created Report, Generated with the Filled Report Data Source.
            Return report

        Catch ex As Exception
            ' After an exception the function falls through and returns Nothing. Callers get
            ' Nothing both when no rows matched and when creation failed, and AfterCreateReport is
            ' not raised in either case.
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Function

    Public Function CreateReportDataSource(reportMode As IReportCriteriaControl.ReportGenerationMethodIndex) As Object Implements IReportCriteriaControl.CreateReportDataSource

        ' Arguments are rebuilt from the current control values on each call.
        Return CreateReportDataSource(reportMode, GetReportArguments())

    End Function

    Public Overridable Function CreateReportDataSource(reportMode As IReportCriteriaControl.ReportGenerationMethodIndex, args As IFilterArguments) As Object Implements IReportCriteriaControl.CreateReportDataSource

        ' The base returns Nothing, so an unoverridden control always gets the no-records message
        ' from CreateReport.
        Return Nothing

    End Function

    Public Overridable Sub DockInContainer(container As Control) Implements IReportCriteriaControl.DockInContainer

        Parent = container
        Dock = DockStyle.Fill

    End Sub

    <EditorBrowsable(EditorBrowsableState.Always)>
    Public Function GetReportArguments() As IFilterArguments Implements IReportCriteriaControl.GetReportArguments

        ' Create filter args for report
        Dim args As ReportFilter

        ' Get the main filter that sets report parameters
        args = ReportFilter
        ' The same ReportFilter instance is reused on every call, so it is cleared before the
        ' helpers write into it. ReportFilter must be assigned, e.g. in the designer, or this line
        ' throws.
        args.Clear()
        args.Translate(mSysArgs.CoreApp)

        ' Set param values in filter
        For Each control As rsUIToFilterArgsControl In ReportFilterHelpers

            control.SetReportFilter(args)

        Next
        ' This is raised only after every helper has written its value, so handlers see the
        ' complete filter and can adjust it.
        RaiseEvent AfterGetReportArguments(args)


        Return args.FilterArguments

    End Function

    Public Overridable Function GetReportGenerationMethodCaption(eMethod As IReportCriteriaControl.ReportGenerationMethodIndex) As String Implements IReportCriteriaControl.GetReportGenerationMethodCaption
        Dim caption As String

        Select Case eMethod

            Case IReportCriteriaControl.ReportGenerationMethodIndex.Default

                caption = "Report"

            Case IReportCriteriaControl.ReportGenerationMethodIndex.GridReport

                caption = "Grid"

            Case IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Both

                caption = "Pivot with Chart"

            Case IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Grid

                caption = "Pivot Grid"

            Case IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Chart

                caption = "Pivot Chart"

            ' Any value not listed, including one added to the enum later, is captioned "Custom".
            Case Else

                caption = "Custom"

        End Select

        Return caption
    End Function

    Public Overridable Function GetSupportedReportGenerationMethods() As IReportCriteriaControl.ReportGenerationMethodIndex() Implements IReportCriteriaControl.GetSupportedReportGenerationMethods
        Dim methods() As IReportCriteriaControl.ReportGenerationMethodIndex

        ' The pivot grid-only and chart-only methods have captions but are not offered by the
        ' base.
        methods = {IReportCriteriaControl.ReportGenerationMethodIndex.Default, IReportCriteriaControl.ReportGenerationMethodIndex.GridReport, IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Both}

        Return methods
    End Function


    <EditorBrowsable(EditorBrowsableState.Always)>
    Public Overridable Sub Init(sysArgs As ISystemArguments) Implements IReportCriteriaControl.Init

        ' Set first: GetReportArguments, CreateReport, and loading or saving criteria all read
        ' mSysArgs, so Init must run before any of them.
        mSysArgs = sysArgs


        ' Init Items

        ' Load All List Controls
        LoadListControls()

        ClearCriteria()

    End Sub

    <EditorBrowsable(EditorBrowsableState.Always)>
    Public Overridable Sub LoadListControls()

        Dim repitem As rsReportCriteriaFilterControl
        For Each repitem In AllControls.OfType(Of rsReportCriteriaFilterControl)()

            ' Controls with AutoLoadData set are skipped here. The rest are loaded with
            ' ReportTitle each time this method runs.
            If repitem.AutoLoadData = False Then
                ' This control is not automatically loaded. Just Load it once when the 
                repitem.LoadData(ReportTitle)
            End If

        Next

    End Sub

    Private ReadOnly Property AllControls As List(Of Control)
        Get
            Return UIHelper.ContainedControls(Me)
        End Get
    End Property

    Public Overridable Property LoadedReportCriteria As ReportCriteriaControlFilterArgument Implements IReportCriteriaControl.LoadedReportCriteria

    Public Overridable ReadOnly Property IsLoadedFromCriteria As Boolean Implements IReportCriteriaControl.IsLoadedFromCriteria
        Get
            Return Not LoadedReportCriteria Is Nothing
        End Get
    End Property

    Public Overridable Function LoadCriteria(criteria As IReportCriteriaControl, reportCriteriaControlFilterArgumentID As Guid) As IMethodResult

        ' Handle Clearing the Criteria:
        If reportCriteriaControlFilterArgumentID = Nothing OrElse reportCriteriaControlFilterArgumentID = Interfaces.Constants.EmptyGuidValue Then

            ' Clearing Criteria.
            ' - Clear Selected Form:
            LoadedReportCriteria = Nothing

            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)

        End If


        ' Fill Report Criteria Object:
        ' - Get Criteria Record and Criteria Record Controls from Server:
        Dim criteriaSet As New ReportCriteriaControlFilterArgument(mSysArgs)
        Dim result As IMethodResult

        ' - Get the Report Criteria Control from the Database:
        result = criteriaSet.OpenRecord(reportCriteriaControlFilterArgumentID)

        ' Check to see that it got loaded:
        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
            ' A failed open is returned unchanged, and LoadedReportCriteria is left as it was.
            Return result
        End If

        ' - Setup Form Values:
        Return LoadCriteria(criteria, criteriaSet)

    End Function

    Public Overridable Function LoadCriteria(criteria As IReportCriteriaControl, args As ReportCriteriaControlFilterArgument) As IMethodResult
        criteria.LoadedReportCriteria = args

        ' Set the control args
        Try
            criteria.SetReportArguments(args.GetFilterArgs())

            ' Grid and pivot layouts are applied only to extended controls, after the filter
            ' arguments.
            If Util.ReportCriteriaControlObjectIsExtended(criteria) Then

                Dim extendedCriteria As IReportCriteriaControlExtended

                extendedCriteria = CType(criteria, IReportCriteriaControlExtended)
                extendedCriteria.GridLayoutXML = args.GridLayoutXml
                extendedCriteria.PivotGridLayoutXML = args.PivotGridLayoutXml

            End If

        Catch ex As Exception
            ' Clearing the criteria's LoadedReportCriteria means a later SaveCriteria adds a new
            ' record. It will not update the set that failed to load.
            criteria.LoadedReportCriteria = Nothing
            Return New MethodResult("Error Loading Saved Criteria into Report Args: " & ex.Message, ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
    End Function

    Public Overridable Function LoadCriteriaByID(reportCriteriaControlFilterArgumentID As Guid) As IMethodResult Implements IReportCriteriaControl.LoadCriteriaByID
        ' The base returns Nothing, not a result object.
        Return Nothing
    End Function

    Public ReadOnly Property MinimumControlSize As Size Implements IReportCriteriaControl.MinimumControlSize
        Get
            Return MinimumSize
        End Get
    End Property

    ''' <summary>
    ''' Nothing for a Guid is Guid.Empty. Saved criteria store this value as their control ID unless
    ''' a derived class overrides it.
    ''' </summary>
    Public Overridable ReadOnly Property ReportCriteriaControlID As Guid Implements IReportCriteriaControl.ReportCriteriaControlID
        Get
            Return Nothing
        End Get
    End Property

    Public Property ReportCriteriaControlSize As Size Implements IReportCriteriaControl.ReportCriteriaControlSize
        Get

        End Get
        Set(value As Size)

        End Set
    End Property

    Public Property ReportGenerationMethod As IReportCriteriaControl.ReportGenerationMethodIndex Implements IReportCriteriaControl.ReportGenerationMethod
        Get
            Return mReportGenerationMethod
        End Get
        Set(value As IReportCriteriaControl.ReportGenerationMethodIndex)

            mReportGenerationMethod = value

        End Set
    End Property

    Private mReportGenerationMethod As IReportCriteriaControl.ReportGenerationMethodIndex

    Public ReadOnly Property ReportIcon As Icon Implements IReportCriteriaControl.ReportIcon
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ReportIconForSavedFilterArguments As Icon Implements IReportCriteriaControl.ReportIconForSavedFilterArguments
        Get
            Return ReportIcon
        End Get
    End Property

    Public Overridable ReadOnly Property ReportTitle As String Implements IReportCriteriaControl.ReportTitle
        Get
            Return String.Empty
        End Get
    End Property

    Public Function SaveCriteria(criteriaName As String, description As String) As IMethodResult Implements IReportCriteriaControl.SaveCriteria

        Return SaveCriteria(Me, criteriaName, description)

    End Function

    Public Function SaveCriteria(criteria As IReportCriteriaControl, name As String, description As String) As IMethodResult

        ' INITIALIZE
        ' - Create Method Result (and Set to Null for No Criteria Validation Erros):
        Dim rslt As IMethodResult = Nothing

        ' Setup New Report Criteria Control Record if this is not an update of an existing one
        If criteria.IsLoadedFromCriteria = False Then
            criteria.LoadedReportCriteria = New ReportCriteriaControlFilterArgument(mSysArgs)
            criteria.LoadedReportCriteria.AddNew()
        End If

        ' SAVE CRITERIA
        ' - For All Other Functionality, this Function Requires A Report Criteria Control Resource for All Save Functionality.
        '   This Means That the ReportCriteriaControlCreated Form Module-Level Variable Must Have Already Been Created,
        '   This Function is Dependent On This Variable Being Set.
        Try

            Dim criteriaSet As ReportCriteriaControlFilterArgument
            Dim extendedCriteria As IReportCriteriaControlExtended

            ' - Prepare the Record that Will be Used to Save the Ciriteria:
            criteriaSet = criteria.LoadedReportCriteria

            ' - Record Criteria Control Name and Description:
            criteriaSet.ReportCriteriaControlId = criteria.ReportCriteriaControlID
            criteriaSet.CriteriaName = name
            criteriaSet.CriteriaDescription = description


            ' - Store the Arguments in the Saved Criteria Object:
            criteriaSet.SetFilterArgs(CType(criteria.GetReportArguments(), FilterArguments))


            ' - Save Extended Control Information, if Available:
            If Util.ReportCriteriaControlObjectIsExtended(criteria) Then

                ' - Save Additional Properties of Extended Report Criteria Controls:
                extendedCriteria = criteria

                criteriaSet.GridLayoutXml = extendedCriteria.GridLayoutXML
                criteriaSet.PivotGridLayoutXml = extendedCriteria.PivotGridLayoutXML

            End If

            ' ** SAVE THE CRITERIA TO THE SERVER:
            ' - Commit the Record, Saving the Information on the Server:
            rslt = criteriaSet.SaveRecord()

        Catch ex As Exception
            ' Exceptions become a failed MethodResult. On success the result of SaveRecord is
            ' returned as it stands.
            Return New MethodResult("Error Saving Report Criteria: " & ex.Message, ex)
        End Try

        ' REPORT SUCCESSFUL CRITERIA SAVE
        ' - If the Criteria was Saved Then Notify the User that the Criteria was Successfully Saved and Clear the Selected Criteria:
        Return rslt

    End Function

    Public Sub SetReportArguments(args As IFilterArguments) Implements IReportCriteriaControl.SetReportArguments
        Dim repFilt As ReportFilter
        repFilt = ReportFilter

        ' The arguments go into the shared filter before the event is raised. Handlers can then
        ' inspect or change them before the controls read from it.
        repFilt.FilterArguments = args

        RaiseEvent BeforeSetReportArguments(repFilt)


        ' Set controls with saved filter arg values. 
        ' Only set them if present in the repFilt passed in.

        For Each control As rsUIToFilterArgsControl In ReportFilterHelpers

            ' Controls are set in tab order, the same order GetReportArguments uses.
            control.SetControlValue(repFilt)

        Next

    End Sub

    Public Function SupportsReportGenerationOnly() As Boolean Implements IReportCriteriaControl.SupportsReportGenerationOnly

    End Function

    Public Function ValidateCriteria() As Boolean Implements IReportCriteriaControl.ValidateCriteria
        Return True
    End Function

    Public Overridable Sub Close() Implements IReportCriteriaControl.Close
        ' The control is disposed and cannot be reused after Close.
        Dispose()
    End Sub

    Protected mSysArgs As ISystemArguments
End Class
