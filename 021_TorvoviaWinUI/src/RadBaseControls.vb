' Serves as the base for report criteria controls. It holds the current filter arguments and the
' grid and pivot layout XML, and it saves or restores them through a
' ReportCriteriaControlFilterArgument record. It can also run a scheduled subscription: it builds
' one delivery per subscriber row, creates a report for each and hands it to the schedule's
' send-to step. ShowErr writes to the schedule log once RunProcess has stored its process fields,
' and shows errors through the system arguments otherwise. Init must run before any member that
' reads mSysArgs, and derived controls override the many members that return Nothing, return
' defaults or throw here.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports System.IO
Imports System.ComponentModel
Imports System.Linq

''' <summary>
''' One instance serves both the interactive criteria screen and scheduled runs, through the
''' IRadProcessObject members, so its state (arguments, loaded record, layouts) is shared by both
''' paths.
''' </summary>
Public Class BaseReportCriteriaControlV2
    Implements IReportCriteriaControl, IReportCriteriaControlExtended, IRadProcessObject, IReportCriteriaControlCustomExportService, IReportCriteriaControlLinq

#Region " Event Listeners "

    ''' <summary>
    ''' Implement this method to do all of your Init Startup Code
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <remarks></remarks>
    Public Overridable Sub Init(ByVal sysArgs As ISystemArguments) Implements IReportCriteriaControl.Init, IRadProcessObject.Init
        ' Error display, LoadCriteria by ID, SaveCriteria, RunProcess and CustomExportData all
        ' read mSysArgs, so each of them depends on Init having stored it first.
        mSysArgs = sysArgs

        ' sysArgs is dereferenced here, so Init cannot be called with Nothing.
        objObjectEvents = mSysArgs.ObjectEvents
    End Sub

#End Region

#Region " Schedule Methods "

    ''' <summary>
    ''' This field and the next are assigned only in RunProcess and are never cleared in this class.
    ''' After one scheduled run on an instance, every ShowErr overload on that instance writes to
    ''' the schedule log.
    ''' </summary>
    Private _RenreLorSchedule As IRenreLorSchedule
    Private _CurrentScheduleProcess As IRadScheduleProcess

    ''' <summary>
    ''' Takes the log path only when both schedule fields are set and logs at Error_ importance,
    ''' where errStyle has no effect. Otherwise it passes the message and style to the interactive
    ''' display.
    ''' </summary>
    Public Sub ShowErr(ByVal sender As Object, ByVal message As String, ByVal errStyle As IRenreLorError.ErrorDisplayStyle)
        If Not _RenreLorSchedule Is Nothing And Not _CurrentScheduleProcess Is Nothing Then
            _RenreLorSchedule.ScheduleFactory.AddLogItem(_CurrentScheduleProcess, message, Constants.ScheduleLogImportanceIndex.Error_)
        Else
            mSysArgs.ShowErr(sender, message, errStyle)
        End If
    End Sub

    ''' <summary>
    ''' The exception object itself goes to the log, and the log decides what to record from it.
    ''' </summary>
    Public Sub ShowErr(ByVal sender As Object, ByVal ex As Exception)
        If Not _RenreLorSchedule Is Nothing And Not _CurrentScheduleProcess Is Nothing Then
            _RenreLorSchedule.ScheduleFactory.AddLogItem(_CurrentScheduleProcess, ex)
        Else
            mSysArgs.ShowErr(sender, ex)
        End If
    End Sub

    Public Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As Exception)
        If Not _RenreLorSchedule Is Nothing And Not _CurrentScheduleProcess Is Nothing Then
            ' The logged text is the message, a line break, then ex.ToString (type, message and
            ' stack trace), at Exception importance rather than Error_.
            _RenreLorSchedule.ScheduleFactory.AddLogItem(_CurrentScheduleProcess, Message & vbCrLf & ex.ToString, Constants.ScheduleLogImportanceIndex.Exception)
        Else
            ' In the interactive path Message is shown (translated) above the exception text.
            mSysArgs.ShowErr(sender, Message, ex)
        End If
    End Sub

#End Region

#Region " Report Instances "

    ''' <summary>
    ''' Stays Nothing until SetReportArguments runs. LoadCriteria fills it from a saved record, and
    ''' SaveCriteria reads it back through GetReportArguments.
    ''' </summary>
    Private _ReportArguments As IFilterArguments

    ''' <summary>
    ''' Return the Criteria Arguments used to create a Report Instance
    ''' </summary>
    ''' <returns></returns>
    Public Overridable Function GetReportArguments() As IFilterArguments Implements IReportCriteriaControl.GetReportArguments
        Return _ReportArguments
    End Function

    ''' <summary>
    ''' Set the Criteria Arguments used to create a Report Instance
    ''' </summary>
    ''' <param name="args"></param>
    Public Overridable Sub SetReportArguments(ByVal args As IFilterArguments) Implements IReportCriteriaControl.SetReportArguments
        _ReportArguments = args
    End Sub

#End Region

#Region " Load Report Data "

    ''' <summary>
    ''' Get the Data Source for this Report control
    ''' </summary>
    ''' <returns></returns>
    Public Overridable Function CreateReportDataSource(reportMode As IReportCriteriaControl.ReportGenerationMethodIndex) As Object Implements IReportCriteriaControl.CreateReportDataSource
        ' Both data source overloads throw in this base, so any caller needs a derived control
        ' that overrides them.
        Throw New NotImplementedException
    End Function

    Public Overridable Function CreateReportDataSource(reportMode As IReportCriteriaControl.ReportGenerationMethodIndex, args As IFilterArguments) As Object Implements IReportCriteriaControl.CreateReportDataSource
        Throw New NotImplementedException
    End Function


#End Region

#Region " Filter Arguments and Controls "

    ''' <summary>
    ''' Has no effect in the base, so there is nothing to reset unless an override adds it.
    ''' </summary>
    Public Overridable Sub ClearCriteria() Implements IReportCriteriaControl.ClearCriteria
    End Sub

    ''' <summary>
    ''' Criteria always pass validation here unless a derived control overrides this.
    ''' </summary>
    Public Overridable Function ValidateCriteria() As Boolean Implements IReportCriteriaControl.ValidateCriteria
        Return True
    End Function

#End Region

#Region " Saved Filter Arguments "

    ''' <summary>
    ''' Uses the sysArgs parameter instead of mSysArgs, so it can run before Init. It reads
    ''' ReportGUIDString and ReportTitle, which both throw in this base, so a derived control must
    ''' override both before calling this.
    ''' </summary>
    Public Overridable Sub CreateIfMissing(sysArgs As ISystemArguments, reportGroupGUIDString As String)
        Dim report As Core.ReportCriteriaControl
        report = New Core.ReportCriteriaControl(sysArgs)
        report.CreateIfMissing(ReportGUIDString, ReportTitle, reportGroupGUIDString)
    End Sub

    ''' <summary>
    ''' Caption of a Report Generation Method
    ''' </summary>
    ''' <param name="eMethod"></param>
    ''' <returns></returns>
    Public Overridable Function GetReportGenerationMethodCaption(ByVal eMethod As IReportCriteriaControl.ReportGenerationMethodIndex) As String Implements IReportCriteriaControl.GetReportGenerationMethodCaption
        ' Maps a generation method to its display caption, for example PivotReport_Chart gives
        ' "Pivot Chart". Any value not listed here gives "Custom".
        Select Case eMethod
            Case IReportCriteriaControl.ReportGenerationMethodIndex.Default
                Return "Report"
            Case IReportCriteriaControl.ReportGenerationMethodIndex.GridReport
                Return "Grid"
            Case IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Both
                Return "Pivot with Chart"
            Case IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Grid
                Return "Pivot Grid"
            Case IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Chart
                Return "Pivot Chart"
            Case Else
                Return "Custom"
        End Select
    End Function

    ''' <summary>
    ''' Create a Report from this Criteria
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function CreateReport() As XtraReport Implements IReportCriteriaControl.CreateReport
        ' Both CreateReport overloads return Nothing in the base. RunProcess treats Nothing as
        ' "Report failed to create" and stops the whole run.
        Return Nothing
    End Function

    ''' <summary>
    ''' Create a Report from this Criteria
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function CreateReport(ByVal args As IFilterArguments) As XtraReport Implements IReportCriteriaControl.CreateReport
        Return Nothing
    End Function

    Public Overridable Sub Close() Implements IReportCriteriaControl.Close
    End Sub

    ''' <summary>
    ''' Display this Report Criteria Control
    ''' </summary>
    ''' <param name="container"></param>
    ''' <remarks></remarks>
    Public Overridable Sub DockInContainer(ByVal container As Windows.Forms.Control) Implements IReportCriteriaControl.DockInContainer
        ' Setting Parent moves the control out of any previous container, and Fill then sizes it
        ' to the new one.
        Me.Parent = container
        Me.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Get a GUID that represents this Criteria Control's GUID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable ReadOnly Property ReportGUIDString() As String
        Get
            ' The message names the exact override a derived control must supply.
            Throw New SystemException("Method missing: Public Overrides ReadOnly Property ReportGUIDString() As String")
        End Get
    End Property

    ''' <summary>
    ''' Save this Control's Criteria to the Database
    ''' </summary>
    ''' <param name="criteriaName"></param>
    ''' <param name="description"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function SaveCriteria(ByVal criteriaName As String, ByVal description As String) As IMethodResult Implements IReportCriteriaControl.SaveCriteria
        ' This overload throws. The three-argument SaveCriteria below does the actual saving.
        Throw New NotImplementedException
    End Function

    Public Overridable Function LoadCriteria(ByVal criteria As IReportCriteriaControl, ByVal reportCriteriaControlFilterArgumentID As Guid) As IMethodResult
        ' Guid.Empty and Constants.EmptyGuidValue both mean "no saved criteria". In that case the
        ' loaded record on this control (not on the criteria argument) is cleared and the result
        ' is Ok.
        If reportCriteriaControlFilterArgumentID = Guid.Empty OrElse reportCriteriaControlFilterArgumentID = Constants.EmptyGuidValue Then
            LoadedReportCriteria = Nothing
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        End If

        Dim criteriaArgs As ReportCriteriaControlFilterArgument = New ReportCriteriaControlFilterArgument(mSysArgs)
        ' If the record fails to open, its result is returned unchanged and nothing is attached to
        ' criteria.
        Dim result As IMethodResult = criteriaArgs.OpenRecord(reportCriteriaControlFilterArgumentID)
        If Not result.Result = IMethodResult.MethodResultStatus.Ok Then
            Return result
        End If

        Return LoadCriteria(criteria, criteriaArgs)
    End Function

    ''' <summary>
    ''' Load this Control's Criteria with Values saved to the Database
    ''' </summary>
    ''' <param name="criteria"></param>
    ''' <param name="args"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function LoadCriteria(ByVal criteria As IReportCriteriaControl, ByVal args As ReportCriteriaControlFilterArgument) As IMethodResult
        ' The record is attached before the arguments are applied. On failure the record is
        ' cleared from criteria again.
        criteria.LoadedReportCriteria = args

        Try
            ' The saved filter arguments become criteria's report arguments. The grid and pivot
            ' layout XML are copied only when criteria implements the extended interface, and are
            ' ignored otherwise.
            criteria.SetReportArguments(args.GetFilterArgs)
            If TypeOf criteria Is IReportCriteriaControlExtended Then
                Dim rc As IReportCriteriaControlExtended = CType(criteria, IReportCriteriaControlExtended)
                rc.GridLayoutXML = args.GridLayoutXml
                rc.PivotGridLayoutXML = args.PivotGridLayoutXml
            End If
        Catch ex As Exception
            ' Clearing the record makes IsLoadedFromCriteria False after a failed load, so a later
            ' SaveCriteria creates a new record instead of updating this one.
            criteria.LoadedReportCriteria = Nothing
            Return New MethodResult("Error Loading Saved Criteria into Report Args: " & ex.Message, ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
    End Function

    ''' <summary>
    ''' When criteria is already bound to a record, that record is updated with the new name,
    ''' description, arguments and layouts. Otherwise a fresh record is created with AddNew.
    ''' </summary>
    Public Overridable Function SaveCriteria(ByVal criteria As IReportCriteriaControl, name As String, description As String) As IMethodResult
        Dim result As IMethodResult = Nothing
        ' Saving an unloaded criteria attaches a new record to criteria, which the With block
        ' then reads.
        If Not criteria.IsLoadedFromCriteria Then
            criteria.LoadedReportCriteria = New ReportCriteriaControlFilterArgument(mSysArgs)
            criteria.LoadedReportCriteria.AddNew()
        End If

        Try
            With criteria.LoadedReportCriteria
                ' The record is keyed to the control through ReportCriteriaControlID, which is
                ' Guid.Empty unless a derived control overrides it.
                .ReportCriteriaControlId = criteria.ReportCriteriaControlID
                .CriteriaName = name
                .CriteriaDescription = description
                .SetFilterArgs(criteria.GetReportArguments)
                If TypeOf criteria Is IReportCriteriaControlExtended Then
                    With CType(criteria, IReportCriteriaControlExtended)
                        ' The layouts are copied only for extended controls. For other controls
                        ' the record's layout values are left as they were.
                        criteria.LoadedReportCriteria.GridLayoutXml = .GridLayoutXML
                        criteria.LoadedReportCriteria.PivotGridLayoutXml = .PivotGridLayoutXML
                    End With
                End If
                ' The outcome of SaveRecord is returned as-is. Any exception thrown inside the
                ' With block is turned into an error result instead of propagating.
                result = .SaveRecord
            End With

        Catch ex As Exception
            Return New MethodResult("Error Saving Report Criteria: " & ex.Message, ex)
        End Try

        Return result
    End Function

#End Region

#Region " Scheduling Of Reports "

    ''' <summary>
    ''' Stores the schedule fields first so that ShowErr calls made during the run go to the
    ''' schedule log. It then loads the subscription, checks the delivery settings, builds the
    ''' deliveries, and creates and sends a report for each before updating the schedule.
    ''' </summary>
    Public Function RunProcess(process As IRadScheduleProcess, renreLorSchedule As IRenreLorSchedule, broadcastEvents As Boolean) As IMethodResult Implements IRadProcessObject.RunProcess
        _RenreLorSchedule = renreLorSchedule
        _CurrentScheduleProcess = process

        Dim result As IMethodResult = New MethodResult
        ' Builds the prefix for log messages from the runtime type name, for example
        ' "SalesCriteria.RunProcess Error: Filename must not be blank".
        Dim method As String = Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name
        Dim reportData, subData As DataTable
        Dim report As XtraReport
        Dim deliveries As New List(Of IRadDeliveryArguments)
        Dim deliveryType As Constants.DeliveryMethodIndex
        Dim msg As String
        Dim deliveryArgs As IRadDeliveryArguments
        Dim ext As String
        Dim subscription As New OutputSubscription(mSysArgs)

        ' The subscription is found by process.SubscriptionId. If opening it fails, that result is
        ' returned before anything is logged.
        result = subscription.OpenRecordBySubscriptionId(process.SubscriptionId)
        If Not result.Result = IMethodResult.MethodResultStatus.Ok Then
            Return result
        End If
        deliveryType = CType(subscription.DeliveryMethodId, Constants.DeliveryMethodIndex)
        ' When this table is present, each of its rows becomes one delivery. When it is Nothing, a
        ' single delivery without a row is built.
        reportData = subscription.SubscriberQueryDataTable
        ' The rows of this table map filter names to subscriber columns through its "Filter Name"
        ' and "Column Name" columns, and are used when custom criteria apply.
        subData = OutputSubscription.GetSubscriberFilterMatchDataTable(subscription.SubscriberFilterMatchData)
        ' The lowercased delivery format code is passed to SetFileName as the file extension.
        ext = subscription.DeliveryFormat.DeliveryFormatCode.ToLower
        Select Case deliveryType
            Case Constants.DeliveryMethodIndex.FileSystem
                ' File system delivery requires an existing directory and a non-blank filename
                ' format. Each failure is logged at Exception importance and returned with an
                ' ArgumentException carrying the same text.
                If Not Directory.Exists(subscription.DeliveryPath) Then
                    msg = method & " Error: Delivery Path of [" & subscription.DeliveryPath & "] does not exist"
                    renreLorSchedule.ScheduleFactory.AddLogItem(process, msg, Constants.ScheduleLogImportanceIndex.Exception)
                    result = New MethodResult
                    result.Exception = New ArgumentException(msg)
                    Return result
                End If
                If subscription.FilenameFormat.Length = 0 Then
                    msg = method & " Error: Filename must not be blank"
                    renreLorSchedule.ScheduleFactory.AddLogItem(process, msg, Constants.ScheduleLogImportanceIndex.Exception)
                    result = New MethodResult
                    result.Exception = New ArgumentException(msg)
                    Return result
                End If
            Case Constants.DeliveryMethodIndex.FTP_SFTP
                ' FTP delivery requires an FTPAccessId greater than zero as well as a non-blank
                ' filename format.
                If subscription.FTPAccessId <= 0 Then
                    msg = method & " Error: FTP Access details not set."
                    renreLorSchedule.ScheduleFactory.AddLogItem(process, msg, Constants.ScheduleLogImportanceIndex.Exception)
                    result = New MethodResult
                    result.Exception = New ArgumentException(msg)
                    Return result
                End If
                If subscription.FilenameFormat.Length = 0 Then
                    msg = method & " Error: Filename must not be blank"
                    renreLorSchedule.ScheduleFactory.AddLogItem(process, msg, Constants.ScheduleLogImportanceIndex.Exception)
                    result = New MethodResult
                    result.Exception = New ArgumentException(msg)
                    Return result
                End If
            ' Email delivery, and any method not listed, skips validation entirely.
            Case Constants.DeliveryMethodIndex.Email

        End Select
        If Not reportData Is Nothing Then

            ' One delivery is built per subscriber row, so a query returning 3 rows yields 3
            ' reports and 3 sends.
            For Each row As DataRow In reportData.Rows
                Dim delivery As New RadDeliveryArguments
                delivery.SubscriberQueryDataRow = row
                delivery.DeliveryMethodId = deliveryType
                delivery.Process = process
                ' When an e-mail column is named, each subscriber gets the address from their row.
                ' A DBNull cell gives an empty address.
                If subscription.SubscriberColumnEmailAddress.Length > 0 Then
                    delivery.EmailAddress = Convert.ToString(row(subscription.SubscriberColumnEmailAddress))
                Else
                    delivery.EmailAddress = subscription.EmailAddress
                End If
                delivery.DeliveryFormatId = CType(subscription.DeliveryFormatId, Torvovia.Interfaces.Constants.DeliveryFormatIndex)
                ' The filename comes from the format, the subscriber row and ext, so row values
                ' can make each file name distinct.
                delivery.SetFileName(subscription.FilenameFormat, row, ext)
                delivery.FTPAccessId = subscription.FTPAccessId
                delivery.DeliveryPath = subscription.DeliveryPath
                deliveries.Add(delivery)
            Next
        Else
            ' With no subscriber query, the one delivery uses the subscription's own email address
            ' and no row.
            Dim delivery As New RadDeliveryArguments
            delivery.DeliveryMethodId = deliveryType
            delivery.Process = process
            delivery.EmailAddress = subscription.EmailAddress
            delivery.DeliveryFormatId = CType(subscription.DeliveryFormatId, Torvovia.Interfaces.Constants.DeliveryFormatIndex)
            delivery.SetFileName(subscription.FilenameFormat, Nothing, ext)
            delivery.FTPAccessId = subscription.FTPAccessId
            delivery.DeliveryPath = subscription.DeliveryPath
            deliveries.Add(delivery)
        End If

        For Each deliveryArgs In deliveries

            ' When custom criteria are present, the filter and dynamic parameters from the stored
            ' XML replace those on the arguments from GetCriteriaArguments. That result must be a
            ' FilterArguments, or the CType fails.
            If subscription.CustomCriteria.Length > 0 Then
                Dim args As FilterArguments
                Dim args2 As FilterArguments
                Dim subRow As DataRow
                args = CType(Me.GetCriteriaArguments, FilterArguments)
                args2 = FilterArguments.LoadFromXML(subscription.CustomCriteria)
                args.FilterParameters = args2.FilterParameters
                args.DynamicParameters = args2.DynamicParameters
                ' Dynamic parameters are refreshed only when at least one is present.
                If args.DynamicParameters.Count > 0 Then
                    args.UpdateDynamicParameters(mSysArgs, True)
                End If

                If Not subData Is Nothing Then
                    For Each subRow In subData.Rows
                        ' Each mapping row sets the named filter to this subscriber's column
                        ' value, with "=" as the extra argument. For example, Filter Name "Region"
                        ' with Column Name "Area" and a row whose Area is "North" sets Region to
                        ' "North".
                        args.SetProperty(CStr(subRow("Filter Name")), deliveryArgs.SubscriberQueryDataRow(CStr(subRow("Column Name"))), New Object() {"="})
                    Next
                End If
                report = Me.CreateReport(args)
            Else
                ' With neither custom criteria nor a saved criteria ID, the control's current
                ' state produces the report.
                If subscription.ReportCriteriaControlFilterArgumentID = Guid.Empty Then
                    report = Me.CreateReport() ' Create a default Report from the Criteria Control
                Else ' Load Criteria View and create the Report using it.
                    ' The saved criteria are loaded first so that the following CreateReport uses
                    ' them. If loading does not return Ok, the run stops with that result.
                    result = LoadCriteriaByID(subscription.ReportCriteriaControlFilterArgumentID)
                    If Not result.Result = IMethodResult.MethodResultStatus.Ok Then
                        Return result
                    End If
                    report = Me.CreateReport()
                End If
            End If

            ' The first report that fails to create or send ends the run with an error. Any
            ' remaining deliveries are skipped and the next-due time is not updated.
            If Not report Is Nothing Then
                deliveryArgs.Report = report
                If renreLorSchedule.ProcessSendTo(deliveryArgs) Then
                Else
                    result = New MethodResult
                    result.Result = IMethodResult.MethodResultStatus.Error_
                    result.ErrorMessage = "Send To Process failed."
                    Return result
                End If
            Else
                Return New MethodResult(IMethodResult.MethodResultStatus.Error_, "Report failed to create.")
            End If
        Next
        subscription = Nothing

        ' This is reached only after every delivery has been sent. Its result, computing the next
        ' due time and the last run, becomes the result of RunProcess.
        Return ScheduleProcess.CalcNextDueAndUpdateLastRun(mSysArgs, process, broadcastEvents)
    End Function

    ''' <summary>
    ''' Returns Nothing in the base. The custom criteria path of RunProcess needs an override that
    ''' returns a FilterArguments.
    ''' </summary>
    Public Overridable Function GetCriteriaArguments() As IWelteLix Implements IRadProcessObject.GetCriteriaArguments
        Return Nothing
    End Function

    ''' <summary>
    ''' The Process ID is the ReportCriteriaControlID GUID value
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public ReadOnly Property RadProcessID As Guid Implements IRadProcessObject.RadProcessID
        Get
            ' The process ID and the control ID are the same value, which is Guid.Empty unless a
            ' derived control overrides it.
            Return ReportCriteriaControlID
        End Get
    End Property

    Public Overridable ReadOnly Property RadProcessName As String Implements IRadProcessObject.RadProcessName
        Get
            ' ReportTitle throws in the base, so the exception is caught here and the process name
            ' falls back to an empty string.
            Try
                Return Me.ReportTitle
            Catch ex As Exception
                Return String.Empty
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Always reports Report, and the setter discards whatever value it is given.
    ''' </summary>
    Public Overridable Property SubscriptionTypeId As Constants.SubscriptionTypeIndex Implements IRadProcessObject.SubscriptionTypeId
        Get
            Return Constants.SubscriptionTypeIndex.Report
        End Get
        Set(ByVal value As Constants.SubscriptionTypeIndex)
        End Set
    End Property

    Public Overridable ReadOnly Property CanSchedule As Boolean Implements IRadProcessObject.CanSchedule
        Get
            ' Controls are not schedulable unless a derived control overrides this to return True.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the control's own Size directly.
    ''' </summary>
    Public Overridable Property ReportCriteriaControlSize As System.Drawing.Size Implements IReportCriteriaControl.ReportCriteriaControlSize
        Get
            Return Me.Size
        End Get
        Set(ByVal value As System.Drawing.Size)
            Me.Size = value
        End Set
    End Property

    Public Overridable ReadOnly Property MinimumControlSize As System.Drawing.Size Implements IReportCriteriaControl.MinimumControlSize
        Get
            Return Me.MinimumSize
        End Get
    End Property

    Public Overridable ReadOnly Property ReportTitle As String Implements IReportCriteriaControl.ReportTitle
        Get
            ' The message combines the control's Name and the getter name, for example
            ' "SalesCriteria.get_ReportTitle not implemented.".
            Throw New NotImplementedException(String.Format("{0}.{1} not implemented.", Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name))
        End Get
    End Property

    ''' <summary>
    ''' NOTE: GUID is assigned and stored in the Class Source Code.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Overridable ReadOnly Property ReportCriteriaControlID As Guid Implements IReportCriteriaControl.ReportCriteriaControlID
        Get
            ' Returns Guid.Empty, so a derived control must override this to give itself a
            ' distinct ID for saved records and scheduling.
            Return Guid.Empty
        End Get
    End Property

    Public Overridable ReadOnly Property ReportIcon As System.Drawing.Icon Implements IReportCriteriaControl.ReportIcon
        Get
            Throw New NotImplementedException(String.Format("{0}.{1} not implemented.", Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name))
        End Get
    End Property

    Public Overridable ReadOnly Property ReportIconForSavedFilterArguments As System.Drawing.Icon Implements IReportCriteriaControl.ReportIconForSavedFilterArguments
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Holds the record this control is currently bound to. LoadCriteria and SaveCriteria set it,
    ''' and a failed load or an empty ID clears it.
    ''' </summary>
    Public Overridable Property LoadedReportCriteria As ReportCriteriaControlFilterArgument Implements IReportCriteriaControl.LoadedReportCriteria

    Public Overridable ReadOnly Property IsLoadedFromCriteria As Boolean Implements IReportCriteriaControl.IsLoadedFromCriteria
        Get
            ' SaveCriteria uses this flag to choose between updating the bound record and creating
            ' a new one.
            Return Not LoadedReportCriteria Is Nothing
        End Get
    End Property

    ''' <summary>
    ''' Starts as Default until a caller selects another method.
    ''' </summary>
    Private mReportGenerationMethod As IReportCriteriaControl.ReportGenerationMethodIndex = IReportCriteriaControl.ReportGenerationMethodIndex.Default
    ''' <summary>
    ''' Represents the Report Generation Method
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Overridable Property ReportGenerationMethod As IReportCriteriaControl.ReportGenerationMethodIndex Implements IReportCriteriaControl.ReportGenerationMethod
        Get
            Return mReportGenerationMethod
        End Get
        Set(ByVal value As IReportCriteriaControl.ReportGenerationMethodIndex)
            mReportGenerationMethod = value
        End Set
    End Property

    ''' <summary>
    ''' Has a Custom Query, not a auto generated query. The Prefix will be Custom
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Overridable ReadOnly Property IsCustomQuery As Boolean Implements IReportCriteriaControlExtended.IsCustomQuery
        Get
            ' Throws in the base, so any caller needs a derived control that overrides it.
            Throw New NotImplementedException
        End Get
    End Property

#End Region

#Region " Grid Designer - Pivot Grid Designer - Save Report And Load Save Modes "


    ''' <summary>
    ''' Stays Nothing until it is set. LoadCriteria fills it from a saved record, and SaveCriteria
    ''' writes it back.
    ''' </summary>
    Private _gridLayoutXml As String
    ''' <summary>
    ''' Allows the Grid Layout to be Loaded from a Report Control Instance
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Overridable Property GridLayoutXML As String Implements IReportCriteriaControlExtended.GridLayoutXML
        Get
            Return _gridLayoutXml
        End Get
        Set(ByVal value As String)
            _gridLayoutXml = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same load and save path as the grid layout, but for the pivot grid.
    ''' </summary>
    Private _pivotGridLayoutXml As String
    ''' <summary>
    ''' Allows the PivotGrid Layout to be Loaded from a Report Control Instance
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Overridable Property PivotGridLayoutXML As String Implements IReportCriteriaControlExtended.PivotGridLayoutXML
        Get
            Return _pivotGridLayoutXml
        End Get
        Set(ByVal value As String)
            _pivotGridLayoutXml = value
        End Set
    End Property

    ''' <summary>
    ''' Data is fetched on demand unless a caller changes this setting.
    ''' </summary>
    Private _dataSourceGetMethod As IReportCriteriaControlExtended.DataSourceGetMethodIndex = IReportCriteriaControlExtended.DataSourceGetMethodIndex.DataSourceOnDemand
    Public Overridable Property DataSourceGetMethod As IReportCriteriaControlExtended.DataSourceGetMethodIndex Implements IReportCriteriaControlExtended.DataSourceGetMethod
        Get
            Return _dataSourceGetMethod
        End Get
        Set(ByVal value As IReportCriteriaControlExtended.DataSourceGetMethodIndex)
            _dataSourceGetMethod = value
        End Set
    End Property

#End Region

#Region " Support Report Generation Modes "

    Public Overridable ReadOnly Property CriteriaParentForm As Windows.Forms.Form Implements IReportCriteriaControlExtended.CriteriaParentForm
        Get
            ' Returns Nothing while the control is not on a form.
            Return ParentForm()
        End Get
    End Property

    ''' <summary>
    ''' Has no effect in the base.
    ''' </summary>
    Public Overridable Sub EmailReport(ByVal e As EmailReportArguments)
    End Sub


    ''' <summary>
    ''' Report Generation Modes Supported
    ''' </summary>
    ''' <returns></returns>
    Public Overridable Function GetSupportedReportGenerationMethods() As IReportCriteriaControl.ReportGenerationMethodIndex() Implements IReportCriteriaControl.GetSupportedReportGenerationMethods

        ' The base offers Default, GridReport and PivotReport_Grid, so
        ' SupportsReportGenerationOnly returns False for it.
        Return {IReportCriteriaControl.ReportGenerationMethodIndex.Default _
               , IReportCriteriaControl.ReportGenerationMethodIndex.GridReport _
               , IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Grid
               }

    End Function

    ''' <summary>
    ''' Question: Does this Report Support the Generation of a Report Only. All other Report Modes
    ''' should be disabled
    ''' </summary>
    ''' <returns>True:  Report Criteria Control only Generates a Report</returns>
    ''' <remarks>If True, Then all other Report Modes will be disabled.</remarks>
    Public Overridable Function SupportsReportGenerationOnly() As Boolean Implements IReportCriteriaControl.SupportsReportGenerationOnly
        ' Returns True when the list is Nothing, empty, or contains only Default, and returns
        ' False on the first other method. For example, the base list returns False at GridReport,
        ' while an override returning only Default returns True.
        Dim methods As IReportCriteriaControl.ReportGenerationMethodIndex()
        methods = GetSupportedReportGenerationMethods()
        If methods Is Nothing Then
            Return True
        ElseIf methods.Length = 0 Then
            Return True
        End If
        ' Assigning to the function name sets True as the result that is returned if the loop
        ' finishes without finding another method.
        SupportsReportGenerationOnly = True
        For Each method In methods
            Select Case method
                Case IReportCriteriaControl.ReportGenerationMethodIndex.Default, IReportCriteriaControl.ReportGenerationMethodIndex.Default
                Case Else
                    Return False
            End Select
        Next

    End Function

#End Region

#Region " Load Report Data "


    ''' <summary>
    ''' For LinqServerModeSource
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function CreateLinqReportDataSource(args As IFilterArguments) As Object Implements IReportCriteriaControlLinq.CreateLinqReportDataSource
        ' Returns Nothing unless a derived control supplies a server-mode data source.
        Return Nothing
    End Function

#End Region

#Region " Report Criteria Helper Methods "

    ''' <summary>
    ''' Replace [Any] Selection when loading a Combo Box with a Blank String
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReplaceAnyWithBlankString(value As String) As String
        ' Only the exact text "< Any >", with its spaces, becomes empty. Every other value passes
        ' through unchanged.
        If value = "< Any >" Then
            Return String.Empty
        Else
            Return value
        End If
    End Function

    ''' <summary>
    ''' Replace Blank String when loading a Combo Box with the [Any] Selection 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReplaceBlankStringWithAny(value As String) As String
        ' This reverses ReplaceAnyWithBlankString, so an empty value turns back into "< Any >".
        If value.Length = 0 Then
            Return "< Any >"
        Else
            Return value
        End If
    End Function

#End Region

#Region "Linq Report Support"
    Public Overridable Function GetSqlQueryString() As String Implements IReportCriteriaControlExtended.GetSqlQueryString
        ' Returns an empty query string unless a derived control overrides it.
        Return String.Empty
    End Function

    Public Overridable Function GetDataSource(displayType As PivotReportingTemplate.DisplayTypeIndex) As Object Implements IReportCriteriaControlExtended.GetDataSource
        Return Nothing
    End Function

#End Region

    Public Overridable Function LoadCriteriaByID(ByVal reportCriteriaControlFilterArgumentID As Guid) As IMethodResult Implements IReportCriteriaControl.LoadCriteriaByID
        ' RunProcess calls this with the subscription's saved criteria ID. The base supplies no
        ' loading and returns Nothing.
        Return Nothing
    End Function

#Region " ICustomExportData Implimentation "

    Public Overridable ReadOnly Property SupportsCustomExportMethod As Boolean Implements IReportCriteriaControlCustomExportService.SupportsCustomExportMethod
        Get
            ' Reports custom export as supported by default.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Exports whatever CreateReport returns through a preview form that shows the parent form's
    ''' icon. Errors, including a missing parent form, go to the interactive display rather than the
    ''' schedule log. The form is closed in Finally whether the export succeeds or fails.
    ''' </summary>
    Public Overridable Sub CustomExportData(ByVal sender As Object, ByVal e As EventArgs) Implements IReportCriteriaControlCustomExportService.CustomExportData
        Dim PrintPreviewForm As ReportPreviewForm = Nothing
        Try
            PrintPreviewForm = New ReportPreviewForm(mSysArgs, ParentForm.Icon)
            PrintPreviewForm.ExportReport(Me.CreateReport)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        Finally
            If Not PrintPreviewForm Is Nothing Then
                PrintPreviewForm.Close()
                PrintPreviewForm = Nothing
            End If
        End Try
    End Sub

#End Region

#Region "PivotGrid"
    ''' <summary>
    ''' Has no effect in the base. ByRef lets an override swap in a different table.
    ''' </summary>
    Public Overridable Sub SanitiseColumnNames(ByRef columnData As DataTable) Implements IReportCriteriaControlLinq.SanitiseColumnNames
    End Sub
#End Region

End Class

''' <summary>
''' A separate control base whose two icon properties are read-only and backed by private fields.
''' </summary>
Public Class RadBaseCriteriaControl

    ''' <summary>
    ''' The parameterless constructor only runs the base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Get a Icon for the ReportCriteriaControl
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private _ReportIcon As System.Drawing.Icon
    ''' <summary>
    ''' Returns Nothing unless something sets the backing field.
    ''' </summary>
    Public Overridable ReadOnly Property ReportIcon As System.Drawing.Icon
        Get
            Return _ReportIcon
        End Get
    End Property

    Private _ReportIconForSavedFilterArguments As System.Drawing.Icon
    ''' <summary>
    ''' Returns Nothing unless something sets the backing field.
    ''' </summary>
    Public Overridable ReadOnly Property ReportIconForSavedFilterArguments As System.Drawing.Icon
        Get
            Return _ReportIconForSavedFilterArguments
        End Get
    End Property

End Class
