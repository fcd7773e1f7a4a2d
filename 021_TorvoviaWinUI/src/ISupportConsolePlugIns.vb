' Host contract handed to plug-ins through LoadPlugIn. It exposes the UI container, the bar and
' dock managers, and a read-only list of loaded plug-ins, and it creates a dock panel for the
' calling plug-in.
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking
Imports System.Collections.ObjectModel

Public Interface ISupportConsolePlugIns
	ReadOnly Property UIContainer As ContainerControl
	ReadOnly Property BarManager As BarManager
	ReadOnly Property DockManager As DockManager
	ReadOnly Property ModuleContainer As Object
	ReadOnly Property PluginMenuBar As Bar
	ReadOnly Property LoadedPlugins As ReadOnlyCollection(Of IConsolePlugIn)

	Function CreateDockPanelContainer(callingPlugIn As IConsolePlugIn) As DockPanel

End Interface
