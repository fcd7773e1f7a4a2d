''' <summary>
''' Contract for a console plug-in module. Descriptive properties supply the module's name, sort
''' order, icons, images, tag and colour, and LoadPlugIn receives the hosting
''' ISupportConsolePlugIns. Read-only flags declare its capabilities, a layout string can be fetched
''' and restored, and PluginClosed reports that it has closed.
''' </summary>
Public Interface IConsolePlugIn
	' persistent properties
	Sub InitialisePlugIn()
	Property ModuleName As String
	Property ModuleSortOrder As Integer
	Property ModuleIcon As Drawing.Icon
	Property ModuleSmallImage As Drawing.Bitmap
	Property ModuleLargeImage As Drawing.Bitmap
	Property ModuleTag As Object
	Property ModuleColor As Drawing.Color

	' run-time properties
	Sub LoadPlugIn(pluginContainer As ISupportConsolePlugIns)

	ReadOnly Property SupportsLayoutPersistence As Boolean
	ReadOnly Property SingleInstanceOnly As Boolean
	ReadOnly Property LoadModulePluginByDefault As Boolean
	ReadOnly Property HasUI As Boolean

	' methods
	Function GetPersistentLayoutString() As String
	Sub RestorePersistentLayout(layoutString As String)
	Sub PluginClosed()	' plugin is closed
End Interface
