' Contract for a report criteria control that gathers filter arguments and builds a DevExpress
' XtraReport or a plain data source from them. CreateReport and CreateReportDataSource each have
' one overload that takes IFilterArguments and one that does not, next to GetReportArguments and
' SetReportArguments. Criteria can be saved under a name and description and reloaded by Guid, and
' both calls return an IMethodResult.
Imports Torvovia.Interfaces
Imports DevExpress.XtraReports.UI
Imports Torvovia.Core

Public Interface IReportCriteriaControl
#Region "Enums"
	Enum ReportGenerationMethodIndex As Integer
		''' <summary>
		''' Default and Report share the value 1, so comparing against either matches both, and
		''' turning 1 back into a name cannot tell them apart; Custom = 10 leaves 7 to 9 unused.
		''' </summary>
		[Default] = 1
		Report = 1
		PivotReport_Both = 2
		PivotReport_Grid = 3
		PivotReport_Chart = 4
		GridReport = 5
		PivotReport_Linq = 6
		Custom = 10
	End Enum
#End Region

	Function GetSupportedReportGenerationMethods() As ReportGenerationMethodIndex()
	Function SupportsReportGenerationOnly() As Boolean
	Function GetReportGenerationMethodCaption(eMethod As ReportGenerationMethodIndex) As String

	Function ValidateCriteria() As Boolean
	Function CreateReport() As XtraReport
	Function CreateReport(args As IFilterArguments) As XtraReport
	Function GetReportArguments() As IFilterArguments
	Sub SetReportArguments(args As IFilterArguments)

	Function CreateReportDataSource(reportMode As ReportGenerationMethodIndex) As Object
	Function CreateReportDataSource(reportMode As ReportGenerationMethodIndex, args As IFilterArguments) As Object

	Sub ClearCriteria()
	Sub Init(sysArgs As ISystemArguments)
	Sub DockInContainer(container As Control)

	Function SaveCriteria(criteriaName As String,
	   description As String) As IMethodResult

	Function LoadCriteriaByID(
	 reportCriteriaControlFilterArgumentID As Guid) As IMethodResult
	Property ReportCriteriaControlSize As Size
	ReadOnly Property MinimumControlSize As Size
	ReadOnly Property ReportTitle As String
	ReadOnly Property ReportCriteriaControlID As Guid
	ReadOnly Property ReportIcon As Drawing.Icon
	ReadOnly Property ReportIconForSavedFilterArguments As Drawing.Icon
	Property LoadedReportCriteria As ReportCriteriaControlFilterArgument
	ReadOnly Property IsLoadedFromCriteria As Boolean
	Property ReportGenerationMethod As ReportGenerationMethodIndex

	Sub Close()

End Interface
