Imports System.Drawing.Printing

''' <summary>
''' Interface for STATISTICS that support printing
''' </summary>
Public Interface ISupportPrint
	''' <summary>
	''' A statistic hands over a PrintDocument, and the caller does the printing with it.
	''' </summary>
	ReadOnly Property PrintDocument As PrintDocument
End Interface
