Imports Torvovia.Interfaces

''' <summary>
''' Lets a caller open saved criteria by Guid and ask the form to refresh its record state.
''' Failure comes back as an IMethodResult message.
''' </summary>
Public Interface IReportForm

	''' <summary>
	''' Request Form to load Criteria by Report Criteria Filter
	''' Argument ID
	''' </summary>
	''' <param name="reportCriteriaControlFilterArgumentID">PK of
	''' Report Criteria Filter Argument</param>
	''' <returns>ACTION IMETHODRESULT (True if SUCCESS, otherwise has
	''' Message of failure)</returns>
	Function LoadCriteriaByID(reportCriteriaControlFilterArgumentID As Guid) _
	 As IMethodResult

	''' <summary>
	''' Request Form to REFRESH RECORD STATE
	''' </summary>
	Sub RecordStateRefresh()

End Interface
