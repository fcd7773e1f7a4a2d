''' <summary>
''' Options for RUN TIME Display of a PIVOT GRID + CHART combo control
''' </summary>
Public Enum PivotWithChartDisplayMode


	''' <summary>
	''' Both is 0, so an unset display mode shows the grid and the chart together.
	''' </summary>
	Both = 0
	GridOnly = 1
	ChartOnly = 2
End Enum
