Imports System.Reflection
Imports Torvovia.Interfaces.WelteLix

Namespace WelteLix
	''' <summary>
	''' List control for WelteLix data objects. Init can take either a parent form or an assembly,
	''' together with the IRGDataObject.
	''' </summary>
	Public Interface IGenericListControl
		''' <summary>
		''' Init the Generic Controls
		''' </summary>
		''' <param name="parentForm">Parent Form</param>
		''' <param name="datObject">WELTELIX data object</param>
		Sub Init(parentForm As Object, datObject As IRGDataObject)
		''' <summary>
		''' This overload takes an Assembly instead of a parent form object.
		''' </summary>
		Sub Init(visualAsm As Assembly, datObject As IRGDataObject)
		''' <summary>
		''' Values are looked up by property name string, so renaming a property breaks callers
		''' without any compile error.
		''' </summary>
		Function GetControlValueByPropertyName(propertyName As String) As Object
		Sub SetControlValueByPropertyName(propertyName As String, value As Object)
		''' <summary>
		''' The extra overload sets the value and its read-only state in a single call.
		''' </summary>
		Sub SetControlValueByPropertyName(propertyName As String, value As Object, isReadOnly As Boolean)

		''' <summary>
		''' Show/Hide an entire LEFT hand PANEL (where supported)
		''' </summary>
		Property LeftPanelVisible As Boolean
		''' <summary>
		''' Show/Hide an entire TOP PANEL (where supported)
		''' </summary>
		Property TopPanelVisible As Boolean
		''' <summary>
		''' Show/Hide an entire BOTTOM PANEL (where supported)
		''' </summary>
		Property BottomPanelVisible As Boolean
		''' <summary>
		''' Allow NEW and DUPLICATE list items to be added
		''' </summary>
		Property AllowAdd As Boolean
		''' <summary>
		''' Allow EDIT of existing lists items
		''' </summary>
		Property AllowChange As Boolean
		''' <summary>
		''' Allow REMOVAL of LIST ITEMS
		''' </summary>
		Property AllowRemove As Boolean

		''' <summary>
		''' In the process of LOADING a list
		''' </summary>
		Property IsLoading As Boolean

		''' <summary>
		''' CLEAR all of the grid data
		''' </summary>
		Sub GridClear()

		''' <summary>
		''' REFRESH all of the grid data and load new data
		''' </summary>
		Sub GridRefresh()

		''' <summary>
		''' Get the CURRENT ID
		''' </summary>
		''' <returns></returns>
		Property CurrentId As Object

		''' <summary>
		''' Shows the GROUPBY panel (can be set to hidden)
		''' </summary>
		Property GroupByPanelVisible As Boolean

		''' <summary>
		''' Called when the list closes. The interface does not say which resources are released.
		''' </summary>
		Sub Close()


		''' <summary>
		''' Allow MULTIPLE ROWS TO BE SELECTED
		''' </summary>
		Property AllowMultiSelect As Boolean

		''' <summary>
		'''  Allow a custom Messaging Handler that can be sent to any LIST
		''' </summary>
		Sub SendMessage(MessageId As Long, Message As String)

		''' <summary>
		''' Get a LIST of selected IDS (if AllowMultiSelect)
		''' </summary>
		''' <returns></returns>
		Function CurrentIdsAsString() As String

		''' <summary>
		''' Specifies the MODE of the LIST that this is opened with
		''' </summary>
		Property Mode As ListFormModeIndex

		''' <summary>
		''' Register event when a RECORD has been DOUBLE CLICKED
		''' </summary>
		Event RecordDoubleClicked(sender As Object,
		                          rowHandle As Integer,
		                          id As Object)

		''' <summary>
		''' SELECTION MODE MESSAGE will have this MESSAGE ID passed
		''' with the MESSAGE
		''' When sending a different form, use for selecting / close form.
		''' </summary>
		Property SelectMessageId As Long


#Region "Enums"
		''' <summary>
		''' Normal is 0, so a Mode that has not been set means Normal, not SelectMode.
		''' </summary>
		Enum ListFormModeIndex As Integer
			Normal = 0
			SelectMode = 1
		End Enum
#End Region

	End Interface
End Namespace
