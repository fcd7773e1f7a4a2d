Imports DevExpress.XtraBars
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraPivotGrid
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Reporting

	''' <summary>
	''' Chart views are given their host through Init. The host owns the containers, the bar manager
	''' and the zoom editor that the view uses.
	''' </summary>
	Public Interface IDisplayChart
		Sub Init(chartHost As IHostChartViewControls)
		''' <summary>
		''' Exposes the DevExpress ChartControl itself, so callers can change it directly and bypass
		''' the host's layout options.
		''' </summary>
		ReadOnly Property Chart As ChartControl
		''' <summary>
		''' Called while the hosting control closes, giving the view a chance to release what it
		''' holds.
		''' </summary>
		Sub ClosingControl()

		''' <summary>
		''' Set SysArgs, loading ChartView Settings
		''' </summary>
		''' <remarks>For INI Settings to be loaded correctly,
		''' SysArgs.AppHasLoaded should be TRUE - otherwise
		''' values are not loaded into cache</remarks>
		Property SysArgs As ISystemArguments

		''' <summary>
		''' Specify which views are supported for a generic "View By"
		''' drop-down control.
		''' NB: Not all chart view controls support drop-down views.
		''' </summary>
		''' <remarks>If an empty array is returned, no VIEW
		''' option drop-down list will be shown</remarks>
		ReadOnly Property SupportedViewTypes As ViewType()

		''' <summary>
		''' Some chart Types like Radar do not
		''' respond to ZOOM, so will manage the ZOOM
		''' internally
		''' </summary>
		ReadOnly Property CanCustomZoom As Boolean

		''' <summary>
		''' Set for chart TITLE - mostly this is set from the CRITERA,
		''' on the fly
		''' </summary>
		ReadOnly Property ChartTitle As String

		''' <summary>
		''' Export Chart to a File
		''' </summary>
		Sub ExportToFile()
	End Interface

	''' <summary>
	''' Host side of a chart view. The zoom bar item and its ZoomTrackBar repository item come as a
	''' pair for views whose CanCustomZoom is True.
	''' </summary>
	Public Interface IHostChartViewControls
		ReadOnly Property ChartContainerControl As Control
		ReadOnly Property FilterContainerControl As Control
		Property ChartTitle As String
		ReadOnly Property BarManager As BarManager
		ReadOnly Property ChartZoomBarEditItem As BarEditItem
		ReadOnly Property ChartZoomBarRepositoryItem As RepositoryItemZoomTrackBar

		Property ShowNavBar As Boolean
		Property ShowToolBar As Boolean
		Property ShowChartLabels As Boolean
		''' <summary>
		''' A plain Integer. This interface sets no range or unit for it.
		''' </summary>
		Property LabelRotation As Integer

		''' <summary>
		''' Get and Set work with the same ChartLayoutOptions type, so options read from one host
		''' can be applied to another.
		''' </summary>
		Function GetChartLayoutOptions() As LayoutOptions.ChartLayoutOptions
		Sub SetChartLayoutOptions(options As LayoutOptions.ChartLayoutOptions)
		''' <summary>
		''' Any ViewType can be passed. The interface does not limit it to the view's
		''' SupportedViewTypes.
		''' </summary>
		Sub SetChartViewType(view As ViewType)
	End Interface

	''' <summary>
	''' Grid counterpart of IDisplayChart. Init takes an IHostGridViewControls, and ClosingControl
	''' is called on shutdown.
	''' </summary>
	Public Interface IDisplayGrid
#Region "Events"
		''' <summary>
		''' A custom delegate rather than EventHandler: the second argument is the selected object
		''' itself, not an EventArgs.
		''' </summary>
		Delegate Sub CustomizableObjectSelectedEventHandler(sender As Object, selectedObject As Object)
		Event CustomizableObjectSelected As CustomizableObjectSelectedEventHandler

		''' <summary>
		''' Trigger the start of a export command
		''' </summary>
		Event ExportStarted()

		''' <summary>
		''' Trigger the end of a export command
		''' </summary>
		Event ExportEnded()

#End Region

		''' <summary>
		''' Typed as a plain Control, so callers must cast it to reach grid-specific members.
		''' </summary>
		ReadOnly Property GridControl As Windows.Forms.Control
		Property TitleName As String
		Property DataSource As Object
		Property AutoPopulateFields As Boolean
		ReadOnly Property SupportsExportToImage As Boolean
		Property SysArgs As ISystemArguments
		Sub Init(host As IHostGridViewControls)
		Sub ClosingControl()

#Region "Filter"
		Function GetFilterDescription() As String
#End Region

#Region "Layout"
		''' <summary>
		''' RestoreLayout is expected to accept the string that GetLayoutString produces.
		''' </summary>
		Function GetLayoutString() As String
		Sub RestoreLayout(layoutString As String)

		''' <summary>
		''' Set Custom Menu Visibility
		''' </summary>
		''' <param name="visible"></param>
		Sub SetCustomMenuVisibility(visible As Boolean)
#End Region

		''' <summary>
		''' Show/Hide Extra Customisation options
		''' (like Field Chooser)
		''' </summary>
		Sub ShowFieldChooser()

		''' <summary>
		''' Export Grid to a File
		''' </summary>
		Sub ExportToFile()
	End Interface

	''' <summary>
	''' Supplies the grid container, the filter container, the title and the bar manager that an
	''' IDisplayGrid uses.
	''' </summary>
	Public Interface IHostGridViewControls
		ReadOnly Property GridContainer As Windows.Forms.Control
		ReadOnly Property FilterContainer As Windows.Forms.Control
		Property GridTitleName As String
		ReadOnly Property BarManager As BarManager
		Property ShowTitle As Boolean
	End Interface
