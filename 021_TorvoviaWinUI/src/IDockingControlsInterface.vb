' Contract for a statistic shown in a DevExpress dock panel; Init takes system arguments, a
' statistic id and a DesktopCanvas, and DrillDown passes a Statistic.
Imports DevExpress.XtraBars.Docking
Imports Torvovia.Interfaces
Imports Torvovia.Core

Public Interface IDockingControlsInterface
	Event DrillDown(statObject As Statistic)

	Property Title As String
	ReadOnly Property StatisticId As Integer
	ReadOnly Property DrillDownStatisticId As Integer

	Sub RefreshStatistic(resetCache As Boolean)
	Sub Init(sysArgs As ISystemArguments, statisticId As Integer, dc As DesktopCanvas)
	ReadOnly Property DockPanel As DockPanel

End Interface
