Imports DevExpress.XtraReports.UserDesigner

''' <summary>
''' Command Handler for an XtraReportDesigner Panel
''' </summary>
''' <remarks>Just a PLACEHOLDER for now - does not have
''' "QueryStatus" in here !!</remarks>
Public Interface ICommandHandlerWithPanel
	Inherits ICommandHandler

	''' <summary>
	''' XtraReports Design Panel
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks>Not the most efficient way of handling this, but seems the best if we need
	''' PANEL information</remarks>
	Property panel As XRDesignPanel
End Interface
