Imports System.ComponentModel
Imports Torvovia.Reporting

''' <summary>
''' Implement this interface if your criteria
''' supports a custom EXPORT method - a service 
''' call to get a structured set of data (ie a custom, streamed
''' CSV Export to a linked file location)
''' </summary>
Public Interface IReportCriteriaControlCustomExportService

	''' <summary>
	''' Set to TRUE if your Criteria Control 
	''' will implement a custom export
	''' </summary>
	ReadOnly Property SupportsCustomExportMethod As Boolean

	''' <summary>
	''' This is the actual ACTION that will
	''' calls the REPORT EXPORT CRITERIA and generates
	''' the appropriate DATA EXPORT
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	Sub CustomExportData(sender As Object, e As EventArgs)

End Interface
