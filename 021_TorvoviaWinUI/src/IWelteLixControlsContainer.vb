Public Interface IWelteLixControlsContainer
	''' <summary>
	''' A collection of WelteLix Controls
	''' </summary>
	''' <remarks>this includes a FLATTENED collection of all of the child controls (ie FLATTENED collection)
	''' so  that we do not need to recursively traverse the entire control structure</remarks>
	ReadOnly Property GenericControls As Collection

	''' <summary>
	''' A collection of captions, linked to fields
	''' </summary>
	ReadOnly Property CaptionControls As Collection

	''' <summary>
	''' Initial control focus
	''' </summary>
	Property FirstFocusControl As Control

	''' <summary>
	''' Handle the control generation methods
	''' </summary>
	''' <param name="ctrl"></param>
	Sub GenericControlAddToControls(ctrl As Control)
	''' <summary>
	''' The overload is chosen by the argument's compile-time type. A BaseEdit held in a Control
	''' variable goes to the Control overload.
	''' </summary>
	Sub GenericControlAddToControls(ctrl As DevExpress.XtraEditors.BaseEdit)
	Sub GenericControlAddToControls(ctrl As rsBaseEdit)

	''' <summary>
	''' Parent base class (for Get/Set IDs)
	''' </summary>
	Property WelteLixObject As Global.Torvovia.Interfaces.IWelteLix

End Interface
