' Supplies the criteria panel for the App Log report, which reads from the view named in ViewName.
' The panel holds three criteria: a created date range, a multi-select of app users, and a
' tri-state IsFlagged check box whose Indeterminate state (2) means no flag filter.
' GetReportArguments turns the controls into filter arguments, and SetReportArguments puts saved
' arguments back into the controls. CreateReport runs those arguments through a ReportQuery to
' build the data source and adds a readable summary from GetCriteria. Init has to run first,
' because it binds the user list and resets every criterion.
Imports System.ComponentModel
Imports Microsoft.VisualBasic.CompilerServices
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.DapperReportQueries.AppLog
Imports Torvovia.Core.DapperBusinessObjects

Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository

Namespace Dapper.ReportControls
	Partial Public Class AppLogCriteriaControl
		Inherits BaseReportCriteriaControl
		Implements IReportCriteriaControl, IReportCriteriaControlExtended

		''' <summary>
		''' The same view name is used both to build FilterArguments and to wrap them for the query,
		''' so changing it moves both to the new view.
		''' </summary>
		Public Property ViewName As String = "Core.vw_AppLog"

		''' <summary>
		''' ReportCriteriaControlID parses this constant into a new Guid on every call.
		''' </summary>
		Public Const REPORT_CRITERIA_CONTROL_GUID_STRING As String = "3D404325-E6F4-40CB-AB71-B371C73C7A26"

		Public Sub New()
			MyBase.New()
			InitializeComponent()
		End Sub
		Public Overrides ReadOnly Property ReportCriteriaControlID As Guid Implements IReportCriteriaControl.ReportCriteriaControlID
			Get
				Return New Guid(REPORT_CRITERIA_CONTROL_GUID_STRING)
			End Get
		End Property

		Public ReadOnly Property ReportIcon As Icon Implements IReportCriteriaControl.ReportIcon
			Get
				' No icon is supplied, so the saved-filter icon below is Nothing as well.
				Return Nothing
			End Get
		End Property

		Public ReadOnly Property ReportIconForSavedFilterArguments As Icon Implements IReportCriteriaControl.ReportIconForSavedFilterArguments
			Get
				Return ReportIcon
			End Get
		End Property
		Public Overrides Sub DockInContainer(dockContainer As System.Windows.Forms.Control) Implements IReportCriteriaControl.DockInContainer
			MyBase.DockInContainer(dockContainer)
		End Sub

		Public Overrides Sub Init(ByVal sysArgs As ISystemArguments) Implements IReportCriteriaControl.Init
			MyBase.Init(sysArgs)
			' Loading the controls here means the user selector is bound before any criteria are
			' read or set.
			LoadListControls()
		End Sub

		Private _Query As ReportQuery
		<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
		Public ReadOnly Property Query As ReportQuery
			Get
				' The query is created on first access with the mSysArgs in place at that moment;
				' CreateReportDataSource does not use it and builds its own ReportQuery.
				If (_Query Is Nothing) Then
					_Query = New ReportQuery(mSysArgs, Nothing)
				End If
				Return _Query
			End Get
		End Property

		Public Sub ClearCriteria() Implements IReportCriteriaControl.ClearCriteria

			rsDtrCreatedDateTime.Clear()
			AppUserIds = Nothing
			' A value of 2 is CheckState.Indeterminate, which this control treats as "any flag
			' state".
			IsFlagged = 2
		End Sub

		Public Function GetReportArguments() As IFilterArguments Implements IReportCriteriaControl.GetReportArguments

			' Only criteria that carry a value are added: the date range through the range
			' control, AppUserId when at least one user is picked, and IsFlagged when the box is
			' checked (1) or unchecked (0), never when it is 2.
			Dim filterArgs As FilterArguments = New FilterArguments(ViewName)

			rsDtrCreatedDateTime.SetFilterArgument(filterArgs, "CreatedDateTime", "Created Date Time")

			If AppUserIds.Count > 0 Then
				filterArgs.AddParameter("AppUserId", AppUserIds)
			End If
			If IsFlagged <> 2 Then
				filterArgs.AddParameter("IsFlagged", IsFlagged)
			End If
			Return filterArgs
		End Function

		Public Overrides Function GetCriteriaArguments() As IWelteLix
			' Base-class callers get exactly the same arguments as GetReportArguments.
			Return GetReportArguments()
		End Function

		Public Overrides ReadOnly Property CanSchedule As Boolean
			Get
				Return True
			End Get
		End Property

		Public Sub SetReportArguments(ByVal args As IFilterArguments) Implements IReportCriteriaControl.SetReportArguments

			' Any key missing from args leaves its control as it is, so callers that want a clean
			' slate should call ClearCriteria first.
			Dim filterArgs As FilterArguments = New FilterArguments(args, ViewName)
			With filterArgs

				rsDtrCreatedDateTime.ApplyFilterArgumentIfExists(filterArgs, "CreatedDateTime")

				If .FilterValueExists("AppUserId") Then
					AppUserIds = .GetFilterValues("AppUserId")
				End If

				If .FilterValueExists("IsFlagged") Then
					' The default of 2 makes an unreadable value fall back to Indeterminate,
					' meaning no flag filter.
					IsFlagged = .GetFilterValue(Of Integer)("IsFlagged", 2)
				End If
			End With
		End Sub

		Public Overrides ReadOnly Property IsLoadedFromCriteria As Boolean Implements IReportCriteriaControl.IsLoadedFromCriteria
			Get
				Return MyBase.IsLoadedFromCriteria
			End Get
		End Property

		Public Overrides Property LoadedReportCriteria As ReportCriteriaControlFilterArgument Implements IReportCriteriaControl.LoadedReportCriteria

		Private Function GetCriteria() As String

			' Criteria is a shared builder, so it is emptied first to keep summaries from piling
			' up across calls.
			Criteria.Length = 0
			' Optionally implement GetCriteria to return a string summarising the selections on the report's criteria entry
			' form or control.
			' Ensure each selection criteria is delimited with the CriteriaAdd subroutine.
			If rsDtrCreatedDateTime.HasValues Then
				CriteriaAdd($"Created Date Time = {rsDtrCreatedDateTime.GetCriteria()}")
			End If
			If AppUserIds.Count > 0 Then
				CriteriaAdd($"App User = {rsMultiAppUserId.GetSelectedCodesText()}")
			End If
			If IsFlagged <> 2 Then
				' CheckState.ToString writes "Checked" or "Unchecked" here, because Indeterminate
				' is excluded above.
				CriteriaAdd($"Is Flagged = {ChkIsFlagged.CheckState.ToString()}")
			End If
			Return Criteria.ToString()
		End Function

		Public Overrides Function CreateReport() As XtraReport Implements IReportCriteriaControl.CreateReport
			Return CreateReport(GetReportArguments())
		End Function

		''' <summary>
		''' The data comes from args, while the ReportCriteria summary is read from the controls'
		''' current state through GetCriteria.
		''' </summary>
		Public Overrides Function CreateReport(args As IFilterArguments) As XtraReport Implements IReportCriteriaControl.CreateReport
			Try
				Dim AppLog As New Torvovia.WinUI.Dapper.Reports.AppLog(mSysArgs, "App Log")
				With AppLog
					.DataMember = ""
					.DataAdapter = Nothing
					.DataSource = CreateReportDataSource(IReportCriteriaControl.ReportGenerationMethodIndex.Default, args)
					.ReportCriteria = GetCriteria()
					' If there is no data source, or any exception is shown through ShowErr,
					' Nothing is returned, so callers must handle a missing report.
					If .DataSource Is Nothing Then
						mSysArgs.ShowErr(Me, "DataSource not set.", IRenreLorError.ErrorDisplayStyle.FormError)
						Return Nothing
					End If
				End With
				Return AppLog
			Catch ex As Exception
				mSysArgs.ShowErr(Me, ex)
			End Try
			Return Nothing
		End Function

		Public Function CreateReportDataSource(ByVal reportMode As IReportCriteriaControl.ReportGenerationMethodIndex) As Object Implements IReportCriteriaControl.CreateReportDataSource
			Return CreateReportDataSource(reportMode, GetReportArguments())
		End Function
		Public Function CreateReportDataSource(ByVal reportMode As IReportCriteriaControl.ReportGenerationMethodIndex, ByVal args As IFilterArguments) As Object Implements IReportCriteriaControl.CreateReportDataSource

			' The incoming arguments are wrapped for the view, and a new ReportQuery is built for
			' each call.
			Dim filterArgs As DapperFilterArguments = New DapperFilterArguments(ViewName, args)
			Dim report As New ReportQuery(mSysArgs, Nothing)
			Return report.Execute(filterArgs)
		End Function

		Public Function ValidateCriteria() As Boolean Implements IReportCriteriaControl.ValidateCriteria

			Return True ' If valid
		End Function
		Public Overrides ReadOnly Property ReportTitle As String Implements IReportCriteriaControl.ReportTitle
			Get
				Return "App Log"
			End Get
		End Property

		Public ReadOnly Property MinimumControlSize As Size Implements IReportCriteriaControl.MinimumControlSize
			Get
				Return Me.MinimumSize
			End Get
		End Property

		''' <summary>
		''' Shadows the base member so that the interface property maps directly onto the control's
		''' own Size.
		''' </summary>
		Public Shadows Property ReportCriteriaControlSize As Size Implements IReportCriteriaControl.ReportCriteriaControlSize
			Get
				Return Size
			End Get
			Set(value As Size)
				Size = value
			End Set
		End Property

		Public Overrides Function GetReportGenerationMethodCaption(ByVal eMethod As IReportCriteriaControl.ReportGenerationMethodIndex) As String Implements IReportCriteriaControl.GetReportGenerationMethodCaption
			Return MyBase.GetReportGenerationMethodCaption(eMethod)
		End Function

		Public Overrides Function GetSupportedReportGenerationMethods() As IReportCriteriaControl.ReportGenerationMethodIndex() Implements IReportCriteriaControl.GetSupportedReportGenerationMethods
			Return MyBase.GetSupportedReportGenerationMethods()
		End Function

		Public Property ReportGenerationMethod As IReportCriteriaControl.ReportGenerationMethodIndex Implements IReportCriteriaControl.ReportGenerationMethod
			Get
				' mReportGenerationMethod is the field inherited from the base control.
				Return mReportGenerationMethod
			End Get
			Set(value As IReportCriteriaControl.ReportGenerationMethodIndex)
				mReportGenerationMethod = value
			End Set
		End Property

		Public Overrides Function SupportsReportGenerationOnly() As Boolean Implements IReportCriteriaControl.SupportsReportGenerationOnly
			Return MyBase.SupportsReportGenerationOnly
		End Function

		Public Overloads Function SaveCriteria(ByVal criteriaName As String, ByVal description As String) As IMethodResult Implements IReportCriteriaControl.SaveCriteria
			Return SaveCriteria(Me, criteriaName, description)
		End Function

		Public Overrides Function LoadCriteriaByID(reportCriteriaControlFilterArgumentId As Guid) As IMethodResult Implements IReportCriteriaControl.LoadCriteriaByID
			Dim result As IMethodResult = LoadCriteria(Me, reportCriteriaControlFilterArgumentId)
			' A failed load is returned as it is, before the parent form is touched.
			If result.Result <> IMethodResult.MethodResultStatus.Successful Then
				Return result
			End If
			'If the form this control is docked in derives from ReportForm then update the record state
			'of the form with the state of the report criteria control.  This will prevent the prompt
			'to save the report criteria if a report was loaded and then run without modification.
			Dim reportFrm As ReportForm = TryCast(Me.ParentForm, ReportForm)
			If reportFrm Is Nothing = False Then
				reportFrm.RecordStateRefresh()
			End If
			Return result
		End Function

		Private Sub objObjectEvents_evtSendMessage(messageId As Long, message As Object) Handles objObjectEvents.evtSendMessage
		End Sub

		Public Property CreatedDateTime As DateTime
			Get

			End Get
			Set
			End Set
		End Property

		Public Property AppUserIds As List(Of Object)
			Get
				' Passes straight through to rsMultiAppUserId, so reads and writes act on the
				' selector's SelectedIDs.
				Return rsMultiAppUserId.SelectedIDs
			End Get
			Set
				rsMultiAppUserId.SelectedIDs = Value
			End Set
		End Property

		Public Property IsFlagged As Integer
			Get
				' Maps the check state to an integer: 0 is Unchecked, 1 is Checked and 2 is
				' Indeterminate; the setter casts any integer straight back to CheckState.
				Return CType(ChkIsFlagged.CheckState, Integer)
			End Get
			Set
				ChkIsFlagged.CheckState = CType(Value, CheckState)
			End Set
		End Property

		Private Sub LoadListControls()
			' The selector is initialised before ClearCriteria so that clearing acts on a bound
			' list.
			rsMultiAppUserId.Init(New Torvovia.Core.AppUser(mSysArgs))
			ClearCriteria()
		End Sub

		Private Function ReplaceAnyWithBlankString(ByVal value As String) As String
			' Turns the "< Any >" placeholder into an empty string; ReplaceBlankStringWithAny does
			' the reverse, so "" becomes "< Any >" and "abc" stays "abc".
			If value = "< Any >" Then
				Return String.Empty
			Else
				Return value
			End If
		End Function

		Private Function ReplaceBlankStringWithAny(ByVal value As String) As String
			If value.Length = 0 Then
				Return "< Any >"
			Else
				Return value
			End If
		End Function


		Public Sub Close() Implements IReportCriteriaControl.Close
			' The control is disposed here and cannot be used after Close.
			Me.Dispose()
		End Sub

		''' <summary>
		''' By default the data source is fetched on demand.
		''' </summary>
		Public Property DataSourceGetMethod As IReportCriteriaControlExtended.DataSourceGetMethodIndex = IReportCriteriaControlExtended.DataSourceGetMethodIndex.DataSourceOnDemand Implements IReportCriteriaControlExtended.DataSourceGetMethod

		Public Function GetDataSource(ByVal displayType As PivotReportingTemplate.DisplayTypeIndex) As Object Implements IReportCriteriaControlExtended.GetDataSource
			' displayType is not used; the data always comes from the current criteria through the
			' Default generation method.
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
		Public Property PivotGridLayoutXML As String Implements IReportCriteriaControlExtended.PivotGridLayoutXML
		Public ReadOnly Property CriteriaParentForm As Form Implements IReportCriteriaControlExtended.CriteriaParentForm

			Get
				' This is Nothing while the control is not placed on a form.
				Return Me.ParentForm
			End Get
		End Property
	End Class
End Namespace
