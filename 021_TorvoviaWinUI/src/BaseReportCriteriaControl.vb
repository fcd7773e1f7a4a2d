' Base user control for report criteria screens: it saves and loads named criteria records, routes
' error messages, and runs a scheduled report delivery. Init stores the system arguments in
' mSysArgs, and the loading, saving, scheduled-run and non-scheduled ShowErr paths all read that
' field, so Init must be called before them. A scheduled run goes through RunProcess: it opens the
' output subscription, checks its delivery settings, builds one delivery per subscriber row, asks
' the derived CreateReport for each report and hands it to the schedule to send. While RunProcess
' is running, the schedule fields it sets redirect ShowErr into the schedule log instead of the
' screen. Derived controls must supply the report identity, title, criteria ID and report
' creation.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraPivotGrid
Imports DevExpress.XtraPivotGrid.Data
Imports DevExpress.XtraEditors
Imports DevExpress.XtraCharts
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrintingLinks

<System.ComponentModel.ToolboxItem(False)> _
Partial Public Class BaseReportCriteriaControl
    Implements Torvovia.Interfaces.IRadProcessObject

    ''' <summary>
    ''' Taken from the system arguments in Init; WithEvents lets derived controls attach handlers
    ''' with a Handles clause.
    ''' </summary>
    Protected Friend WithEvents objObjectEvents As Torvovia.Interfaces.IObjectEvents

    ''' <summary>
    ''' Must run before LoadCriteria by ID, SaveCriteria, RunProcess or a non-scheduled ShowErr,
    ''' because all of them use mSysArgs.
    ''' </summary>
    Public Overridable Sub Init(sysArgs As Interfaces.ISystemArguments) Implements IRadProcessObject.Init
        mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents
    End Sub
    ''' <summary>
    ''' With this base list, SupportsReportGenerationOnly returns False, because GridReport and
    ''' PivotReport_Grid are not Default.
    ''' </summary>
    Public Overridable Function GetSupportedReportGenerationMethods() As IReportCriteriaControl.ReportGenerationMethodIndex()
        Return {IReportCriteriaControl.ReportGenerationMethodIndex.Default, _
                IReportCriteriaControl.ReportGenerationMethodIndex.GridReport, _
                IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Grid}
    End Function

    ''' <summary>
    ''' The base getter always throws, so a derived control must override it before CreateIfMissing
    ''' is used.
    ''' </summary>
    Public Overridable ReadOnly Property ReportGUIDString As String
        Get
            Throw New System.SystemException("Method missing: Public Overrides ReadOnly Property ReportGUIDString() As String")
        End Get
    End Property
    ''' <summary>
    ''' Like ReportGUIDString, the base getter throws; RadProcessName catches this and returns an
    ''' empty string instead.
    ''' </summary>
    Public Overridable ReadOnly Property ReportTitle As String
        Get
            Throw New System.SystemException("Method missing or needs override: Public Overrides ReadOnly Property ReportTitle() As String")
        End Get
    End Property

    ''' <summary>
    ''' Registers this control's record through Core using the derived GUID and title, so an
    ''' exception from an un-overridden getter passes straight out of this call.
    ''' </summary>
    Public Overridable Sub CreateIfMissing(sysArgs As ISystemArguments, reportGroupGUIDString As String)
        Dim objReportCriteriaControl As New Core.ReportCriteriaControl(sysArgs)
        objReportCriteriaControl.CreateIfMissing(ReportGUIDString, ReportTitle, reportGroupGUIDString)
    End Sub
    'to override and use other than Default, define IReportCriteriaControl.GetSupportedReportGenerationMethods
    Protected mReportGenerationMethod As IReportCriteriaControl.ReportGenerationMethodIndex = IReportCriteriaControl.ReportGenerationMethodIndex.Default


    ''' <summary>
    ''' Nothing or an empty array counts as default-only. Otherwise the method checks each entry:
    ''' {Default, Default} gives True, and {Default, GridReport} gives False.
    ''' </summary>
    Public Overridable Function SupportsReportGenerationOnly() As Boolean
        Dim aMethods = GetSupportedReportGenerationMethods()
        If aMethods Is Nothing Then Return True
        If aMethods.Length = 0 Then Return True
        Dim bOnlyDefault As Boolean = True
        For Each method In aMethods
            If (method <> IReportCriteriaControl.ReportGenerationMethodIndex.Default) AndAlso (method <> IReportCriteriaControl.ReportGenerationMethodIndex.Default) Then bOnlyDefault = False
        Next
        Return bOnlyDefault
    End Function

    ''' <summary>
    ''' Maps a generation method to its UI caption; any value not listed, such as an added custom
    ''' method, falls back to "Custom".
    ''' </summary>
    Public Overridable Function GetReportGenerationMethodCaption(eMethod As IReportCriteriaControl.ReportGenerationMethodIndex) As String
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
    ''' Setting Parent places the control inside the container, and Fill makes it take the
    ''' container's whole client area.
    ''' </summary>
    Public Overridable Sub DockInContainer(container As System.Windows.Forms.Control)
        Parent = container
        Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' The saved criteria record currently applied to the control; Nothing means the criteria were
    ''' entered directly. SaveCriteria uses it to choose between updating a record and adding a new
    ''' one.
    ''' </summary>
    Public Overridable Property LoadedReportCriteria As Torvovia.Core.ReportCriteriaControlFilterArgument

    Protected mSysArgs As ISystemArguments

    Public Overridable ReadOnly Property IsLoadedFromCriteria As Boolean
        Get
            Return LoadedReportCriteria IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Both Guid.Empty and the interface's empty-GUID constant mean no saved criteria, so the
    ''' control is cleared and OK is returned. Otherwise the record is opened; if that fails, its
    ''' result is returned unchanged and LoadedReportCriteria is left as it was.
    ''' </summary>
    Public Overridable Function LoadCriteria(criteria As IReportCriteriaControl, reportCriteriaControlFilterArgumentID As Guid) As IMethodResult
        If (reportCriteriaControlFilterArgumentID = Guid.Empty) OrElse (reportCriteriaControlFilterArgumentID = Torvovia.Interfaces.Constants.EmptyGuidValue) Then
            LoadedReportCriteria = Nothing
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If
        Dim objReportCriteriaControlFilterArgument As New ReportCriteriaControlFilterArgument(mSysArgs)
        Dim objResult As IMethodResult = objReportCriteriaControlFilterArgument.OpenRecord(reportCriteriaControlFilterArgumentID)
        If objResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Return objResult
        Else
            Return LoadCriteria(criteria, objReportCriteriaControlFilterArgument)
        End If
    End Function
    ''' <summary>
    ''' The record is attached to the criteria object that was passed in, but on an exception it is
    ''' Me.LoadedReportCriteria that is cleared; these are the same only when criteria is Me. The
    ''' grid and pivot layouts are copied only for controls that pass the extended-interface check.
    ''' </summary>
    Public Overridable Function LoadCriteria(criteria As IReportCriteriaControl, args As ReportCriteriaControlFilterArgument) As IMethodResult
        criteria.LoadedReportCriteria = args
        Try
            criteria.SetReportArguments(args.GetFilterArgs)
            If Util.ReportCriteriaControlObjectIsExtended(criteria) Then
                Dim objReportCriteriaControlExtended = DirectCast(criteria, IReportCriteriaControlExtended)
                objReportCriteriaControlExtended.GridLayoutXML = args.GridLayoutXml
                objReportCriteriaControlExtended.PivotGridLayoutXML = args.PivotGridLayoutXml
            End If
        Catch ex As Exception
            LoadedReportCriteria = Nothing
            Return New MethodResult("Error Loading Saved Criteria into Report Args: " & ex.Message, ex)
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    End Function

    ''' <summary>
    ''' A control with no loaded record gets a new record through AddNew. Because that assignment
    ''' happens before the Try, the new record stays attached even if saving fails, so a later call
    ''' updates it instead of adding another.
    ''' </summary>
    Public Overridable Function SaveCriteria(criteria As IReportCriteriaControl, name As String, description As String) As IMethodResult
        Dim objResult As IMethodResult = Nothing
        If criteria.IsLoadedFromCriteria = False Then
            criteria.LoadedReportCriteria = New Core.ReportCriteriaControlFilterArgument(mSysArgs)
            criteria.LoadedReportCriteria.AddNew()
        End If
        Try
            With criteria.LoadedReportCriteria
                .ReportCriteriaControlId = criteria.ReportCriteriaControlID
                .CriteriaName = name
                .CriteriaDescription = description
                ' Filter arguments are read from the control at save time, so the saved record
                ' reflects what is currently on screen rather than what was loaded.
                .SetFilterArgs(criteria.GetReportArguments)
                If Util.ReportCriteriaControlObjectIsExtended(criteria) Then

                    Dim objReportCriteriaControlExtended = DirectCast(criteria, IReportCriteriaControlExtended)

                    .GridLayoutXml = objReportCriteriaControlExtended.GridLayoutXML

                    .PivotGridLayoutXml = objReportCriteriaControlExtended.PivotGridLayoutXML
                End If
                ' The SaveRecord result is returned as-is; only exceptions raised while filling or
                ' saving are wrapped into an error result.
                objResult = .SaveRecord
            End With

        Catch ex As Exception
            Return New MethodResult("Error Saving Report Criteria: " & ex.Message, ex)
        End Try
        Return objResult
    End Function

    ''' <summary>
    ''' When a subscription carries custom criteria, RunProcess writes into the object returned
    ''' here, so a derived control used that way must return a FilterArguments instance.
    ''' </summary>
    Public Overridable Function GetCriteriaArguments() As IWelteLix Implements IRadProcessObject.GetCriteriaArguments
        Return Nothing
    End Function
    ''' <summary>
    ''' Returning Nothing from a Guid property yields Guid.Empty, which RadProcessID then reports
    ''' unless this is overridden.
    ''' </summary>
    Public Overridable ReadOnly Property ReportCriteriaControlID As Guid
        Get
            Return Nothing
        End Get
    End Property

    Public Overloads ReadOnly Property RadProcessID As Guid Implements IRadProcessObject.RadProcessID
        Get
            Return ReportCriteriaControlID
        End Get
    End Property

    ''' <summary>
    ''' Catches the exception from the base ReportTitle getter so that the process name can always
    ''' be read.
    ''' </summary>
    Public Overridable ReadOnly Property RadProcessName As String Implements IRadProcessObject.RadProcessName
        Get
            Try
                Return ReportTitle
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Reading always gives Report; the setter discards any value it is given.
    ''' </summary>
    Public Property SubscriptionTypeId As Constants.SubscriptionTypeIndex Implements IRadProcessObject.SubscriptionTypeId
        Get
            Return Constants.SubscriptionTypeIndex.Report
        End Get
        Set(value As Constants.SubscriptionTypeIndex)

        End Set
    End Property

    Public Overridable ReadOnly Property CanSchedule As Boolean Implements IRadProcessObject.CanSchedule
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' No-op in the base class.
    ''' </summary>
    Public Overridable Sub EmailReport(e As EmailReportArguments)

    End Sub
    ''' <summary>
    ''' When RunProcess has stored both a schedule and a process, the message goes to the schedule
    ''' log at Error importance and errStyle is ignored. Nothing in this class clears those fields,
    ''' so this redirection continues after the run returns.
    ''' </summary>
    Public Sub ShowErr(sender As Object, message As String, errStyle As IRenreLorError.ErrorDisplayStyle)
        If (_RenreLorSchedule IsNot Nothing) And (_CurrentScheduleProcess IsNot Nothing) Then
            'report errors only 
            _RenreLorSchedule.ScheduleFactory.AddLogItem(_CurrentScheduleProcess, message, Constants.ScheduleLogImportanceIndex.Error)
        Else
            mSysArgs.ShowErr(sender, message, errStyle)
        End If
    End Sub
    ''' <summary>
    ''' In schedule mode the exception object itself is passed to the log.
    ''' </summary>
    Public Sub ShowErr(sender As Object, ex As System.Exception)
        If (_RenreLorSchedule IsNot Nothing) And (_CurrentScheduleProcess IsNot Nothing) Then
            _RenreLorSchedule.ScheduleFactory.AddLogItem(_CurrentScheduleProcess, ex)
        Else
            mSysArgs.ShowErr(sender, ex)
        End If
    End Sub
    ''' <summary>
    ''' In schedule mode the message and the full exception text are joined with a newline and
    ''' logged at Exception importance.
    ''' </summary>
    Public Sub ShowErr(sender As Object, Message As String, ex As System.Exception)
        If (_RenreLorSchedule IsNot Nothing) And (_CurrentScheduleProcess IsNot Nothing) Then
            _RenreLorSchedule.ScheduleFactory.AddLogItem(_CurrentScheduleProcess, Message & vbNewLine & ex.ToString, Constants.ScheduleLogImportanceIndex.Exception)
        Else
            mSysArgs.ShowErr(sender, Message, ex)
        End If
    End Sub
    ''' <summary>
    ''' Set only by RunProcess; read by the ShowErr overloads to choose between the schedule log and
    ''' the screen.
    ''' </summary>
    Private _RenreLorSchedule As IRenreLorSchedule
    Private _CurrentScheduleProcess As IRadScheduleProcess

    ''' <summary>
    ''' Steps run in order: open the subscription, validate it, build the delivery list, then create
    ''' and send a report for each entry. The next-due update happens only if every delivery
    ''' succeeds; the first failure returns at once, and reports already sent stay sent.
    ''' </summary>
    Public Function RunProcess(process As Interfaces.IRadScheduleProcess, renreLorSchedule As Interfaces.IRenreLorSchedule, broadcastEvents As Boolean) As IMethodResult Implements IRadProcessObject.RunProcess
        _RenreLorSchedule = renreLorSchedule
        _CurrentScheduleProcess = process

        Dim objResult As IMethodResult
        objResult = New MethodResult
        ' Prefix for log messages; for example, a derived control class named SalesCriteria gives
        ' "SalesCriteria.RunProcess".
        Dim strProcedure As String = Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name

        Dim errMessage As String

        'load Output Subscription
        Dim mOutputSubscription = New OutputSubscription(mSysArgs)
        ' Any non-OK result from opening the subscription is returned immediately, without a
        ' schedule log entry.
        objResult = mOutputSubscription.OpenRecordBySubscriptionId(process.SubscriptionId)
        Select Case objResult.Result
            Case IMethodResult.MethodResultStatus.OK
                ' do nothing
            Case Else
                Return objResult
        End Select
        Dim eDeliveryMethod As Constants.DeliveryMethodIndex = mOutputSubscription.DeliveryMethodId
        Dim SubscriberQueryDataTable As DataTable = mOutputSubscription.SubscriberQueryDataTable
        ' Each row of this table pairs a filter name with a subscriber column; the custom-criteria
        ' path uses it for per-subscriber filtering.
        Dim SubscriberFilterMatchDataTable = OutputSubscription.GetSubscriberFilterMatchDataTable(mOutputSubscription.SubscriberFilterMatchData)

        'validate Output Subscription
        Dim DeliveryFormatCode As String = mOutputSubscription.DeliveryFormat.DeliveryFormatCode.ToLower

        ' File-system delivery needs an existing directory and a non-blank file name format. FTP
        ' delivery needs an FTPAccessId above zero and a file name format. Email has no checks.
        ' Each failure is logged at Exception importance and returned with an ArgumentException.
        Select Case eDeliveryMethod
            Case Constants.DeliveryMethodIndex.FileSystem
                If IO.Directory.Exists(mOutputSubscription.DeliveryPath) = False Then
                    errMessage = strProcedure & " Error: Delivery Path of [" & mOutputSubscription.DeliveryPath & "] does not exist"
                    renreLorSchedule.ScheduleFactory.AddLogItem(process, errMessage, Constants.ScheduleLogImportanceIndex.Exception) 'report errors only
                    objResult = New MethodResult
                    objResult.Exception = New ArgumentException(errMessage)
                    Return objResult
                End If
                If mOutputSubscription.FilenameFormat.Length = 0 Then
                    errMessage = strProcedure & " Error: Filename must not be blank"
                    renreLorSchedule.ScheduleFactory.AddLogItem(process, errMessage, Constants.ScheduleLogImportanceIndex.Exception) 'report errors only
                    objResult = New MethodResult
                    objResult.Exception = New ArgumentException(errMessage)
                    Return objResult
                End If
            Case Constants.DeliveryMethodIndex.FTPTransfer
                If mOutputSubscription.FTPAccessId <= 0 Then
                    errMessage = strProcedure & " Error: FTP Access details not set."
                    renreLorSchedule.ScheduleFactory.AddLogItem(process, errMessage, Constants.ScheduleLogImportanceIndex.Exception) 'report errors only
                    objResult = New MethodResult
                    objResult.Exception = New ArgumentException(errMessage)
                    Return objResult
                End If
                If mOutputSubscription.FilenameFormat.Length = 0 Then
                    errMessage = strProcedure & " Error: Filename must not be blank"
                    renreLorSchedule.ScheduleFactory.AddLogItem(process, errMessage, Constants.ScheduleLogImportanceIndex.Exception) 'report errors only
                    objResult = New MethodResult
                    objResult.Exception = New ArgumentException(errMessage)
                    Return objResult
                End If
            Case Constants.DeliveryMethodIndex.Email
        End Select

        Dim lstDeliveryArguments As New List(Of IRadDeliveryArguments)
        ' With a subscriber query, one delivery is built per row. The email address comes from the
        ' configured subscriber column, or from the subscription when no column is named. Without
        ' a query, a single delivery is built with no row.
        If SubscriberQueryDataTable IsNot Nothing Then
            'make several RadDelivery and swap values in
            For Each drSub As DataRow In SubscriberQueryDataTable.Rows
                Dim objRadDeliveryArguments As New RadDeliveryArguments
                objRadDeliveryArguments.SubscriberQueryDataRow = drSub
                objRadDeliveryArguments.DeliveryMethodId = eDeliveryMethod
                objRadDeliveryArguments.Process = process
                If mOutputSubscription.SubscriberColumnEmailAddress.Length > 0 Then
                    objRadDeliveryArguments.EmailAddress = CStr(drSub.Item(mOutputSubscription.SubscriberColumnEmailAddress))
                Else
                    objRadDeliveryArguments.EmailAddress = mOutputSubscription.EmailAddress
                End If
                objRadDeliveryArguments.DeliveryFormatId = mOutputSubscription.DeliveryFormatId
                ' The current subscriber row and the lower-cased format code are passed so the
                ' file name can be built for this delivery.
                objRadDeliveryArguments.SetFileName(mOutputSubscription.FilenameFormat, drSub, DeliveryFormatCode)
                objRadDeliveryArguments.FTPAccessId = mOutputSubscription.FTPAccessId
                objRadDeliveryArguments.DeliveryPath = mOutputSubscription.DeliveryPath
                lstDeliveryArguments.Add(objRadDeliveryArguments)
            Next
        Else
            Dim objRadDeliveryArguments As New RadDeliveryArguments
            objRadDeliveryArguments.DeliveryMethodId = eDeliveryMethod
            objRadDeliveryArguments.Process = process
            objRadDeliveryArguments.EmailAddress = mOutputSubscription.EmailAddress
            objRadDeliveryArguments.DeliveryFormatId = mOutputSubscription.DeliveryFormatId
            objRadDeliveryArguments.SetFileName(mOutputSubscription.FilenameFormat, Nothing, DeliveryFormatCode)
            objRadDeliveryArguments.FTPAccessId = mOutputSubscription.FTPAccessId
            objRadDeliveryArguments.DeliveryPath = mOutputSubscription.DeliveryPath
            lstDeliveryArguments.Add(objRadDeliveryArguments)
        End If
        ' A separate report is created for each delivery, so criteria changes made for one
        ' subscriber are in place when its report is built.
        For Each args In lstDeliveryArguments

            Dim objReport As XtraReport
            ' Custom criteria replace the current filter and dynamic parameters with those from
            ' the subscription XML, and dynamic parameters are refreshed only when there are any.
            ' Each match row then sets one filter with "=": a row with Filter Name "Region" and
            ' Column Name "RegionCode" sets Region = the subscriber's RegionCode value.
            If mOutputSubscription.CustomCriteria.Length > 0 Then
                Dim objCriteriaCurrent As FilterArguments = GetCriteriaArguments()
                Dim objOutputSubscriptionCriteria As FilterArguments = BaseFilterArguments.LoadFromXML(mOutputSubscription.CustomCriteria)

                With objCriteriaCurrent
                    .FilterParameters = objOutputSubscriptionCriteria.FilterParameters
                    .DynamicParameters = objOutputSubscriptionCriteria.DynamicParameters
                    If .DynamicParameters.Count > 0 Then .UpdateDynamicParameters(mSysArgs, True)
                End With
                If SubscriberFilterMatchDataTable IsNot Nothing Then
                    For Each RowFilter As DataRow In SubscriberFilterMatchDataTable.Rows
                        objCriteriaCurrent.SetProperty(CStr(RowFilter("Filter Name")), args.SubscriberQueryDataRow(CStr(RowFilter("Column Name"))), New Object() {"="})
                    Next
                End If

                objReport = CreateReport(objCriteriaCurrent)

            Else
                'standard Criteria 
                If mOutputSubscription.ReportCriteriaControlFilterArgumentID = Guid.Empty Then
                    objReport = CreateReport
                Else
                    ' The saved criteria are loaded through the derived LoadCriteriaByID, which
                    ' must return a result. Anything other than OK aborts the whole run, including
                    ' the remaining subscribers.
                    objResult = LoadCriteriaByID(mOutputSubscription.ReportCriteriaControlFilterArgumentID)
                    If objResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return objResult
                    End If
                    objReport = CreateReport
                End If
            End If
            ' A missing report or a failed send returns Failed at once, which skips both the
            ' remaining deliveries and the next-due update.
            If objReport IsNot Nothing Then
                args.Report = objReport
                If renreLorSchedule.ProcessSendTo(args) = False Then
                    objResult = New MethodResult
                    objResult.Result = IMethodResult.MethodResultStatus.Failed
                    objResult.ErrorMessage = "Send To Process failed."
                    Return objResult
                End If
            Else
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Report failed to create.")
            End If
        Next

        mOutputSubscription = Nothing
        ' Reached only after every delivery has been sent; the schedule recalculates the next due
        ' time, records the last run, and its result becomes the run's result.
        Return Torvovia.Core.ScheduleProcess.CalcNextDueAndUpdateLastRun(mSysArgs, process, broadcastEvents)

    End Function
    ''' <summary>
    ''' The base returns Nothing; RunProcess calls this when a subscription names saved criteria.
    ''' </summary>
    Public Overridable Function LoadCriteriaByID(reportCriteriaControlFilterArgumentID As Guid) As IMethodResult
        Return Nothing
    End Function
    ''' <summary>
    ''' The base returns Nothing, which RunProcess reports as "Report failed to create."
    ''' </summary>
    Public Overridable Function CreateReport() As DevExpress.XtraReports.UI.XtraReport
        Return Nothing
    End Function
    ''' <summary>
    ''' Used by RunProcess on the custom-criteria path, with the merged filter arguments.
    ''' </summary>
    Public Overridable Function CreateReport(args As IFilterArguments) As XtraReport
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a "; "-separated summary: adding "A" then "B" gives "A; B". The builder is never
    ''' cleared here, so repeated calls keep adding to the same text.
    ''' </summary>
    Public Sub CriteriaAdd(value As String)
        If Criteria.Length > 0 Then Criteria.Append("; ")
        Criteria.Append(value)
    End Sub
    Public Criteria As New System.Text.StringBuilder
End Class
