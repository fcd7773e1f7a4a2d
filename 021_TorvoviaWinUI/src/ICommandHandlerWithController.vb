Imports DevExpress.XtraReports.UserDesigner

''' <summary>
''' Command Handler for an XtraReportDesigner MDI controller
''' </summary>
Public Interface ICommandHandlerWithController
	Inherits ICommandHandler

	''' <summary>
	''' XtraReports Design MDI Controller
	''' </summary>
	Property controller As XRDesignMdiController
End Interface
