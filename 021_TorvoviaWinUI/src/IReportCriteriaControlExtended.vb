''' <summary>
''' Adds a data-source choice to criteria controls: on demand through GetDataSource, or a supplied
''' SQL string, with the grid and pivot layouts held as XML strings.
''' </summary>
Public Interface IReportCriteriaControlExtended
#Region "Enums"
	Enum DataSourceGetMethodIndex As Integer
		[Default] = 0
		DataSourceOnDemand = 1
		SQLStringSupplied = 2
	End Enum
#End Region

	Function GetSqlQueryString() As String

	Function GetDataSource(displayType As Global.Torvovia.Core.PivotReportingTemplate.DisplayTypeIndex) As Object

	ReadOnly Property IsCustomQuery As Boolean

	Property GridLayoutXML As String

	Property PivotGridLayoutXML As String

	Property DataSourceGetMethod As DataSourceGetMethodIndex
	ReadOnly Property CriteriaParentForm As Windows.Forms.Form
End Interface
