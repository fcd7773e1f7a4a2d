Imports Torvovia.Interfaces

Public Interface IReportCriteriaControlLinq
	''' <summary>
	''' Create List of LINQ Objects
	''' </summary>
	Function CreateLinqReportDataSource(args As IFilterArguments) As Object

	''' <summary>
	''' The table is passed ByRef, so an implementation may hand back a different DataTable, and
	''' the caller then holds that one.
	''' </summary>
	Sub SanitiseColumnNames(ByRef columnData As DataTable)

End Interface
