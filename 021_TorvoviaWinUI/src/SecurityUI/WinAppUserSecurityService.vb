' Applies per-user security rules to WinForms and DevExpress screens by hiding, disabling or
' making read-only the controls and components that each rule names. FormSecurityApply fetches the
' current user's rule rows for a form from the core security service and hands each row to
' SecurityApplyTo. SecurityApplyTo locates the target through the VB WithEvents backing field
' "_Name" on the form, on a named inheriting control, or on an XtraUserControl nested inside it,
' and falls back to a name search of the control tree. ApplySecurityToControlForMaintPurposes uses
' the same lookup but can set state in both directions. The shared ControlsEnable and
' ControlsDisable recurse through child controls choosing a treatment per type.
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes

Namespace SecurityUI
Public Class WinAppUserSecurityService

	''' <summary>
	''' Application supplied to the constructor; its Security.Enabled flag gates FormSecurityApply
	''' and SecurityApplyTo, so nothing is changed while security is switched off.
	''' </summary>
	Private mRadApp As ISeltaRenApplication

	''' <summary>
	''' Copied once from the application in the constructor and never reassigned.
	''' </summary>
	Public ReadOnly Property SecuritySystemId() As SecuritySystemIndex

	''' <summary>
	''' Created lazily on the first FormSecurityApply call with security enabled, from the global
	''' form manager's SysArgs, and then reused for later calls on this instance.
	''' </summary>
	Private mSecurityObject As ObjectSecurity

	''' <summary>
	''' Depth-first search by Name: each child is tested before its own children are searched, so
	''' the first match in tree order wins. With parentControl Nothing the search starts at
	''' parentForm.Controls; recursive calls pass the child as the new parent, so parentForm only
	''' matters at the top level. Returns Nothing when no control in the tree has the name.
	''' </summary>
	Private Function GetControl(ByVal controlName As String, ByRef parentControl As Control, ByVal parentForm As Form) As Control
		'Return the passed control
		Dim subControl As Control
		' SecurityApplyTo calls this with parentForm Nothing but a non-null parentControl, which
		' takes the Else branch below and never touches the form.
		If parentControl Is Nothing Then
			'Control is a child type control - so look for it inside the parent form object
			For Each cntrlB As Control In parentForm.Controls
				If cntrlB.Name = controlName Then
					Return cntrlB

				ElseIf cntrlB.Controls.Count > 0 Then
					subControl = GetControl(controlName, cntrlB, parentForm)
					If subControl IsNot Nothing Then Return subControl
				End If
			Next
		Else
			'Look for the control within the parent control object that is an 
			'actual constituent of the parent control object
			For Each cntrlB As Control In parentControl.Controls
				If cntrlB.Name = controlName Then
					Return cntrlB

				ElseIf cntrlB.Controls.Count > 0 Then
					subControl = GetControl(controlName, cntrlB, parentForm)
					If subControl IsNot Nothing Then Return subControl
				End If
			Next
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Collects every XtraUserControl in the container's tree in depth-first order. It does not
	''' descend into an XtraUserControl once collected, so user controls nested inside another one
	''' are not added; containers of any other type are searched through.
	''' </summary>
	Private Sub InitListOfParentObjects(ByRef controlContainerObject As Control, ByRef parentObjects As List(Of Object))
		For Each cntrl As Control In controlContainerObject.Controls
			If TypeOf cntrl Is XtraUserControl Then
				parentObjects.Add(cntrl)
			ElseIf cntrl.Controls.Count > 0 Then
				InitListOfParentObjects(cntrl, parentObjects)
			End If
		Next
	End Sub

	''' <summary>
	''' Unlike SecurityApplyTo, this sets Enabled and Visible to the given values in either
	''' direction rather than only switching things off, and it ignores the Security.Enabled flag.
	''' It has no exception handler, so a failed cast, a missing layout item or a non-numeric split
	''' key reaches the caller.
	''' </summary>
	Public Sub ApplySecurityToControlForMaintPurposes(ByRef formToApplyTo As Form, ByVal childName As String, ByVal childTypeName As String, ByVal keyName As String, ByVal inheritingName As String, ByVal bDisabled As Boolean, ByVal bHidden As Boolean)
		'Routine used to set the appropriate security on forms being used for admin/maint functions
		Dim parentObjects As New List(Of Object)
		Dim bEnabled As Boolean = Not bDisabled
		Dim bVisible As Boolean = Not bHidden
		' A direct hit means the target is a real Control and the dispatch below uses the caller's
		' childTypeName; a miss means it may be a component such as a NavBarGroup or BarManager,
		' reachable only through its backing field.
		Dim obj As Control = GetControl(childName, Nothing, formToApplyTo)
		Dim parentObj As Control
		If obj Is Nothing Then

			Dim currentLevelObj As Control
			If Len(inheritingName) > 0 Then
				parentObj = GetControl(inheritingName, formToApplyTo, formToApplyTo)
				' A named inheriting control that cannot be found ends the call with nothing
				' changed.
				If parentObj Is Nothing Then Exit Sub
			Else
				parentObj = formToApplyTo
			End If
			currentLevelObj = parentObj
			Dim fi As System.Reflection.FieldInfo
			' GetField on the runtime type with NonPublic does not return private fields declared
			' on base classes, so fields inherited from a base form are not found here.
			fi = currentLevelObj.GetType().GetField("_" & childName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
			If fi Is Nothing Then
				'we have to find the parent of the current-level object
				InitListOfParentObjects(currentLevelObj, parentObjects)
				' The first user control declaring the field wins, and the field value is then
				' read from that user control instead of the form.
				For Each possibleParent As Control In parentObjects
					fi = possibleParent.GetType().GetField("_" & childName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
					If fi IsNot Nothing Then
						currentLevelObj = possibleParent
						Exit For
					End If
				Next
			End If
			If fi IsNot Nothing Then
				Dim infoObj As Object = fi.GetValue(currentLevelObj)
				If infoObj IsNot Nothing Then
					' Dispatch is on the exact runtime type name, so a subclass of any listed type
					' falls to Case Else and is left unchanged.
					Dim infoObjType As String = infoObj.GetType().ToString()
					Select Case infoObjType
						Case "DevExpress.XtraNavBar.NavBarGroup"
							Dim navBarGroupInst As NavBarGroup
							navBarGroupInst = infoObj
							' Only Visible is set on a group, so a disabled group ends up hidden
							' even if bHidden is False.
							If bEnabled = False Then bVisible = False
							navBarGroupInst.Visible = bVisible
							Return

						Case "DevExpress.XtraNavBar.NavBarItem"
							Dim navBarItemInst As NavBarItem = infoObj
							' Each property is assigned only when it differs from the current
							' value.
							If navBarItemInst.Enabled <> bEnabled Then navBarItemInst.Enabled = bEnabled
							If navBarItemInst.Visible <> bVisible Then navBarItemInst.Visible = bVisible
							navBarItemInst = Nothing
							Return

						Case "DevExpress.XtraBars.Docking.DockManager"
							Dim ctrlDockManager As DevExpress.XtraBars.Docking.DockManager
							ctrlDockManager = infoObj
							' An empty key applies the state to every panel; each panel has its
							' own Try so one failing panel does not stop the rest.
							If Len(keyName) = 0 Then
								For Each dp As DevExpress.XtraBars.Docking.DockPanel In ctrlDockManager.Panels
									Try
										With dp
											If .Enabled <> bEnabled Then .Enabled = bEnabled
											If .Visible <> bVisible Then .Visible = bVisible
										End With
									Catch
									End Try
								Next
							Else
								Try
									' A key that names no panel, or any failure while setting it,
									' is silently ignored.
									With ctrlDockManager.Panels(keyName)
										If .Enabled <> bEnabled Then .Enabled = bEnabled
										If .Visible <> bVisible Then .Visible = bVisible
									End With
								Catch
								End Try
							End If
							ctrlDockManager = Nothing
							Return

						Case "DevExpress.XtraBars.BarManager"
							Dim barMgr As BarManager
							barMgr = infoObj
							' With an empty key the bar manager is left untouched.
							If Len(keyName) > 0 Then
								'key name is specified
								Select Case childTypeName
									Case "DevExpress.XtraBars.Bar"
										'check if we are processing a bar object
										If bEnabled = False Then bVisible = False
										barMgr.Bars(keyName).Visible = bVisible
									Case "DevExpress.XtraBars.BarSubItem", "DevExpress.XtraBars.BarButtonItem"
										'NOTE that here the VB6 version used to have a BarItem type specified
										'this does not work in .NET 2005 - therefore removed
										With barMgr.Items(keyName)
											If .Enabled <> bEnabled Then .Enabled = bEnabled
											' Bar items are shown or hidden through the Visibility
											' enum; Always versus Never follows bVisible.
											If bVisible Then
												.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
											Else
												.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
											End If
										End With
								End Select
							End If
							barMgr = Nothing
							Return

						Case "DevExpress.XtraBars.BarButtonItem"
							Dim myBarButtonItem As BarButtonItem
							myBarButtonItem = infoObj
							myBarButtonItem.Enabled = bEnabled
							If bVisible Then
								myBarButtonItem.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
							Else
								myBarButtonItem.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
							End If
							myBarButtonItem = Nothing
							Return

						' Any other component type found through the field is left unchanged.
						Case Else
							Return

					End Select

				End If

			End If

		Else

			' Here dispatch is on the caller-supplied childTypeName, not on obj's runtime type, so
			' a wrong type name sends the control down the wrong branch.
			Select Case childTypeName
				' Hidden takes priority; when visible, the container itself is not disabled but
				' its children are recursively enabled or made read-only.
				Case "System.Windows.Forms.GroupBox", "System.Windows.Forms.Panel"
					With obj
						If Not bVisible Then
							.Visible = False
						Else
							.Visible = True
							If bEnabled Then
								ControlsEnable(obj)
							Else
								ControlsDisable(obj)
							End If
						End If
					End With
				Case "DevExpress.XtraEditors.SplitContainerControl"
					With CType(obj, DevExpress.XtraEditors.SplitContainerControl)
						If keyName.Length > 0 Then
							' The key is an index into the split container's Controls collection;
							' for example "1" selects .Controls.Item(1). CInt throws on a
							' non-numeric key.
							Dim keyInt As Integer = CInt(keyName)
							.Controls.Item(keyInt).Visible = bVisible
							If bEnabled Then
								ControlsEnable(.Controls.Item(keyInt))
							Else
								ControlsDisable(.Controls.Item(keyInt))
							End If
						Else 'key name is not specified so just set for the control
							If Not bVisible Then
								.Visible = False
							Else
								.Visible = True
								If bEnabled Then
									ControlsEnable(obj)
								Else
									ControlsDisable(obj)
								End If
							End If
						End If
					End With
				Case "DevExpress.XtraNavBar.NavBarGroup"
					' The control found by childName is the NavBarControl itself and keyName names
					' the group inside it; a disabled group is hidden, as in the field branch
					' above.
					With CType(obj, DevExpress.XtraNavBar.NavBarControl)
						With .Groups(keyName)
							If bEnabled = False Or bVisible = False Then
								.Visible = False
							Else
								.Visible = True
							End If
						End With
					End With
				Case "DevExpress.XtraNavBar.NavBarItemLink"
					With CType(obj, DevExpress.XtraNavBar.NavBarControl)
						With .Items(keyName)
							.Enabled = bEnabled
							.Visible = bVisible
						End With
					End With
				Case "DevExpress.XtraLayout.LayoutControlGroup"
					' FindByName looks up the layout item named by keyName; if none exists the
					' With target is Nothing and the first member access throws.
					With CType(CType(obj, DevExpress.XtraLayout.LayoutControl).Items.FindByName(keyName), LayoutControlGroup)
						If .Enabled <> bEnabled Then
							.Enabled = bEnabled
						End If
						If bVisible Then
							.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
						Else
							.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
						End If
					End With
				Case "DevExpress.XtraLayout.LayoutControlItem"
					With CType(CType(obj, DevExpress.XtraLayout.LayoutControl).Items.FindByName(keyName), LayoutControlItem)
						' A layout item need not host a control; when it does, only the hosted
						' control's Enabled changes, while visibility works through
						' ContentVisible.
						If Not .Control Is Nothing Then
							If .Control.Enabled <> bEnabled Then
								.Control.Enabled = bEnabled
							End If
						End If
						If bVisible Then
							.ContentVisible = True
						Else
							.ContentVisible = False
						End If
					End With
				Case "DevExpress.XtraTab.XtraTabPage"
					CType(obj, DevExpress.XtraTab.XtraTabPage).PageVisible = bVisible
					If obj.Enabled <> bEnabled Then obj.Enabled = bEnabled
				Case "DevExpress.XtraTreeList.TreeList"
					With CType(obj, DevExpress.XtraTreeList.TreeList)
						If keyName.Length > 0 Then
							Dim tn As TreeListNode
							' The key column's CLR type decides the lookup key: for a "Guid"
							' column the key string is parsed into a Guid, which throws if it is
							' malformed; otherwise the string is passed as is.
							Select Case .Columns(.KeyFieldName).ColumnType.Name
								Case "Guid"
									tn = .FindNodeByKeyID(New System.Guid(keyName))
								Case Else
									tn = .FindNodeByKeyID(keyName)
							End Select
							If tn Is Nothing Then
								Exit Sub
							Else
								' A node is shown only when it is both enabled and visible, so a
								' disabled node is hidden as well.
								tn.Visible = bVisible And bEnabled
							End If
						Else
							.Enabled = bEnabled
							.Visible = bVisible
						End If
					End With
				Case Else
					obj.Visible = bVisible
					' Only the immediate base type is compared, so a control deriving from
					' BaseListControl through an intermediate class gets Enabled instead of
					' ReadOnly.
					If obj.GetType().BaseType.ToString() = "Torvovia.WinUI.BaseListControl" Then
						CType(obj, Torvovia.WinUI.BaseListControl).ReadOnly = Not bEnabled
					Else
						If obj.Enabled <> bEnabled Then obj.Enabled = bEnabled
					End If
			End Select

		End If
	End Sub

	''' <summary>
	''' Reverses ControlsDisable over the whole child tree of the given control. Each child has its
	''' own Try, so an exception on one child skips only that child and its subtree. Type names are
	''' matched exactly, so subclasses of listed types fall through to the TypeOf tests under Case
	''' Else.
	''' </summary>
	Public Overloads Shared Sub ControlsEnable(ByRef MyParentControl As Control)
		'This sub enables all controls in a user to security granted
		For Each MyChildControl As Control In MyParentControl.Controls
			Try
				Select Case MyChildControl.GetType().ToString
					' Labels and scroll bars are skipped together with their children.
					Case "System.Windows.Forms.Label", "DevExpress.XtraEditors.LabelControl", "DevExpress.XtraEditors.VScrollBar", "DevExpress.XtraEditors.HScrollBar", _
								"DevExpress.XtraGrid.Scrolling.HCrkScrollBar", "DevExpress.XtraGrid.Scrolling.VCrkScrollBar", "DevExpress.XtraLayout.Scrolling.VTLScrollBar", _
								"DevExpress.XtraLayout.Scrolling.HTLScrollBar"
						'Leave labels and scroll bars as they are
						Continue For
					' Containers change nothing themselves but fall through to the recursive call
					' below, so their contents are still processed.
					Case "System.Windows.Forms.GroupBox", "System.Windows.Forms.Panel", _
								"DevExpress.XtraTab.XtraTabControl", "DevExpress.XtraTab.XtraTabPage", _
								"DevExpress.XtraLayout.LayoutControl", "DevExpress.XtraEditors.GroupControl", _
								"System.Windows.Forms.PictureBox", "DevExpress.XtraEditors.PanelControl", _
								"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraEditors.XtraScrollableControl", _
								"DevExpress.XtraEditors.SplitContainerControl"
						'Do nothing
					Case "DevExpress.XtraEditors.SimpleButton"
						' Buttons are made visible again because ControlsDisable hides them
						' instead of disabling them; their children are not visited.
						CType(MyChildControl, DevExpress.XtraEditors.SimpleButton).Visible = True
						Continue For
					Case "DevExpress.XtraEditors.TextBoxMaskBox"
						TextBoxMaskBoxEdit(MyChildControl)
					Case "Torvovia.WinUI.rsLookupControl"
						rsLookupControlEdit(MyChildControl)
					Case Else
						' The TypeOf tests catch subclasses that the exact-name cases above miss.
						If TypeOf MyChildControl Is DevExpress.XtraGrid.GridControl Then
							' Grids are not recursed into, since editability is switched per view.
							DevExpressGridEdit(CType(MyChildControl, DevExpress.XtraGrid.GridControl))
							Continue For
						ElseIf TypeOf MyChildControl Is BaseListControl Then
							' Unlike ControlsDisable, the recursion still continues into the list
							' control's children after it is made writable.
							BaseListControlEdit(MyChildControl)
						ElseIf TypeOf MyChildControl Is DevExpress.XtraEditors.BaseEdit Then
							XtraEditorEdit(MyChildControl)
						ElseIf TypeOf MyChildControl Is DevExpress.XtraEditors.TextBoxMaskBox Then
							'Handled by above code
						Else
							'Try to set its readonly property to false
							Try
								' Looks up the parent's backing field "_Name" for this child and
								' clears its ReadOnly property. A missing field or a missing
								' ReadOnly property throws a NullReferenceException, which falls
								' back to setting Enabled.
								Dim _BaseEdit As Object
								_BaseEdit = MyChildControl.Parent.GetType.GetField("_" & MyChildControl.Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(MyChildControl.Parent)
								_BaseEdit.GetType.GetProperty("ReadOnly").SetValue(_BaseEdit, False, Nothing)
							Catch ex As Exception
								MyChildControl.Enabled = True
							End Try
						End If
				End Select

				' Runs for every child that did not hit a Continue For, so inner parts of editors,
				' such as a TextBoxMaskBox, reach their own cases.
				ControlsEnable(MyChildControl)
			Catch ex As Exception
			End Try
		Next
	End Sub
	''' <summary>
	''' Makes a control tree non-editable, preferring ReadOnly over Enabled so values stay readable.
	''' It has the same per-child Try and exact-name matching as ControlsEnable, and grids, list
	''' controls and buttons are not recursed into.
	''' </summary>
	Public Overloads Shared Sub ControlsDisable(ByRef MyParentControl As Control)
		'This sub disables all controls in a user to security granted
		For Each MyChildControl As Control In MyParentControl.Controls
			Try
				Select Case MyChildControl.GetType().ToString
					Case "System.Windows.Forms.Label", "DevExpress.XtraEditors.LabelControl", "DevExpress.XtraEditors.VScrollBar", "DevExpress.XtraEditors.HScrollBar", _
								"DevExpress.XtraGrid.Scrolling.HCrkScrollBar", "DevExpress.XtraGrid.Scrolling.VCrkScrollBar", "DevExpress.XtraLayout.Scrolling.VTLScrollBar", _
								"DevExpress.XtraLayout.Scrolling.HTLScrollBar"
						'Leave labels and scroll bars as they are
						Continue For
					Case "System.Windows.Forms.GroupBox", "System.Windows.Forms.Panel", _
								"DevExpress.XtraTab.XtraTabControl", "DevExpress.XtraTab.XtraTabPage", _
								"DevExpress.XtraLayout.LayoutControl", "DevExpress.XtraEditors.GroupControl", _
								"System.Windows.Forms.PictureBox", "DevExpress.XtraEditors.PanelControl", _
								"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraEditors.XtraScrollableControl", _
								"DevExpress.XtraEditors.SplitContainerControl"
						'Do nothing
					Case "DevExpress.XtraEditors.SimpleButton"
						With CType(MyChildControl, DevExpress.XtraEditors.SimpleButton)
							'test below to see is this control is a close button - must not be disabled
							Select Case .Text.ToLower
								' The caption is lower-cased before matching, so "&Cancel" becomes
								' "&cancel" and stays visible, while a button captioned "Save" is
								' hidden.
								Case "close", "cancel", "&close", "&cancel"
								Case Else
									.Visible = False
							End Select
						End With
						Continue For
					Case "DevExpress.XtraEditors.TextBoxMaskBox"
						TextBoxMaskBoxNoEdit(MyChildControl)
					Case "Torvovia.WinUI.rsLookupControl"
						rsLookupControlNoEdit(MyChildControl)
					Case Else
						If TypeOf MyChildControl Is DevExpress.XtraGrid.GridControl Then
							DevExpressGridNoEdit(CType(MyChildControl, DevExpress.XtraGrid.GridControl))
							Continue For
						ElseIf TypeOf MyChildControl Is BaseListControl Then
							BaseListControlNoEdit(MyChildControl)
							Continue For
						ElseIf TypeOf MyChildControl Is DevExpress.XtraEditors.BaseEdit Then
							XtraEditorNoEdit(MyChildControl)
						ElseIf TypeOf MyChildControl Is DevExpress.XtraEditors.TextBoxMaskBox Then
							'Handled by above code
						Else
							'Try to set its readonly property to true
							Try
								Dim _BaseEdit As Object
								' Same backing-field lookup as in ControlsEnable; if the field or
								' its ReadOnly property is missing, the control is disabled
								' instead.
								_BaseEdit = MyChildControl.Parent.GetType.GetField("_" & MyChildControl.Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(MyChildControl.Parent)
								_BaseEdit.GetType.GetProperty("ReadOnly").SetValue(_BaseEdit, True, Nothing)
							Catch ex As Exception
								MyChildControl.Enabled = False
							End Try
						End If
				End Select

				ControlsDisable(MyChildControl)

			Catch ex As Exception
			End Try
		Next
	End Sub

	''' <summary>
	''' Loops over the grid's views typed as GridView; a view of another class throws
	''' InvalidCastException, which the calling per-child Try absorbs, leaving the remaining views
	''' unchanged.
	''' </summary>
	Private Overloads Shared Sub DevExpressGridNoEdit(ByRef MyGridControl As DevExpress.XtraGrid.GridControl)
		'This sub sets editability to false on the views of a grid control
		For Each MyView As GridView In MyGridControl.Views
			MyView.OptionsBehavior.Editable = False
		Next
	End Sub
	''' <summary>
	''' Mirror of DevExpressGridNoEdit, with the same GridView cast on each view.
	''' </summary>
	Private Overloads Shared Sub DevExpressGridEdit(ByRef MyGridControl As DevExpress.XtraGrid.GridControl)
		'This sub sets editability to true on the views of a grid control
		For Each MyView As GridView In MyGridControl.Views
			MyView.OptionsBehavior.Editable = True
		Next
	End Sub

	Private Overloads Shared Sub BaseListControlNoEdit(ByVal baseList As Torvovia.WinUI.BaseListControl)
		baseList.ReadOnly = True
	End Sub
	Private Overloads Shared Sub BaseListControlEdit(ByVal baseList As Torvovia.WinUI.BaseListControl)
		baseList.ReadOnly = False
	End Sub

	''' <summary>
	''' Read-only is set on the editor's Properties, so the editor stays enabled and its value stays
	''' readable.
	''' </summary>
	Private Overloads Shared Sub XtraEditorNoEdit(ByVal baseEditorControl As DevExpress.XtraEditors.BaseEdit)
		baseEditorControl.Properties.ReadOnly = True
	End Sub
	Private Overloads Shared Sub XtraEditorEdit(ByVal baseEditorControl As DevExpress.XtraEditors.BaseEdit)
		baseEditorControl.Properties.ReadOnly = False
	End Sub

	Private Overloads Shared Sub rsLookupControlNoEdit(ByVal rsLookupCtrl As rsLookupControl)
		rsLookupCtrl.ReadOnly = True
	End Sub
	Private Overloads Shared Sub rsLookupControlEdit(ByVal rsLookupCtrl As rsLookupControl)
		rsLookupCtrl.ReadOnly = False
	End Sub

	Private Overloads Shared Sub TextBoxMaskBoxNoEdit(ByVal textBoxMaskBoxCtrl As DevExpress.XtraEditors.TextBoxMaskBox)
		textBoxMaskBoxCtrl.ReadOnly = True
	End Sub
	Private Overloads Shared Sub TextBoxMaskBoxEdit(ByVal textBoxMaskBoxCtrl As DevExpress.XtraEditors.TextBoxMaskBox)
		textBoxMaskBoxCtrl.ReadOnly = False
	End Sub

	''' <summary>
	''' First tries the form's own public instance ReadOnlySet method through reflection. Any
	''' failure falls back to a generic ControlsDisable over the whole form: a missing method makes
	''' GetMethod return Nothing, and an exception thrown inside ReadOnlySet arrives wrapped in a
	''' TargetInvocationException. After the fallback, the form's CancelButton is re-enabled so the
	''' user can still leave the screen.
	''' </summary>
	Public Overloads Shared Sub FormSetToReadOnly(ByRef MyForm As Object)
		'This sub sets the given form and all its constituent controls to read only state
		'This code implies that the form implements the method ReadOnlySet
		'ie the ReadOnlySet method will individually set the security property called on the specific control.

		Try
			Dim myFormType As Object
			myFormType = MyForm
			Dim myReadOnlySetMethod As System.Reflection.MethodInfo
			myReadOnlySetMethod = myFormType.GetType().GetMethod("ReadOnlySet", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
			Dim args() As System.Reflection.ParameterInfo
			' The parameter descriptors themselves become the argument array; for a parameterless
			' ReadOnlySet this is an empty array.
			args = myReadOnlySetMethod.GetParameters
			myReadOnlySetMethod.Invoke(myFormType, args)
		Catch ex As Exception
			Dim myFrmControl As Control
			myFrmControl = CType(MyForm, Control)
			ControlsDisable(myFrmControl)
			Try
				Dim myFrmForm As Form
				' The cast fails for objects that are not Forms, and the inner empty Catch ignores
				' it after the controls have already been disabled.
				myFrmForm = CType(MyForm, Form)
				If Not myFrmForm.CancelButton Is Nothing Then
					CType(myFrmForm.CancelButton, Control).Enabled = True
				End If
			Catch
			End Try
		End Try
	End Sub

	''' <summary>
	''' Applies one security rule row: PropertyState "Disabled" or "Hidden" selects whether Enabled
	''' or Visible is switched off, and nothing is ever switched back on here. The lookup order is a
	''' backing field on the form or inheriting control, then on its immediate base type, then on
	''' nested XtraUserControls, and finally a name search. Every exception is caught once and
	''' written to Trace, so a bad rule is skipped without stopping the caller's loop over the
	''' remaining rows.
	''' </summary>
	Private Sub SecurityApplyTo(ByRef MyForm As Object, ByVal ObjectName As String, ByVal PropertyState As String, ByVal childTypeName As String, ByVal KeyName As String, ByVal inheritingName As String)
		'This sub applies the necessary security instructions to the 
		'given object on the given Form
		Dim propertyToChange As String
		propertyToChange = ""
		If mRadApp.Security.Enabled = True Then
			' Any PropertyState other than these leaves propertyToChange empty. Branches that test
			' for "Visible" then take their disable path, and the reflection calls on an empty
			' property name throw and are traced.
			Select Case PropertyState
				Case "Disabled"
					propertyToChange = "Enabled"
				Case "Hidden"
					propertyToChange = "Visible"
			End Select

			Try
				Dim strControlName As String
				Dim obj As Control
				If Len(inheritingName) > 0 Then
					strControlName = inheritingName
					' The inheriting control is searched for across the whole form; if it is
					' missing the rule is skipped.
					obj = GetControl(strControlName, CType(MyForm, Form), CType(MyForm, Form))
					If obj Is Nothing Then Exit Sub
				Else
					obj = CType(MyForm, Control)
				End If

				'Attempt to use standard declaration of underscore character before control name
				'i.e. declare control as Friend WithEvents _PanelControl9 As DevExpress.XtraEditors.PanelControl
				Dim fi As Reflection.FieldInfo
				fi = obj.GetType().GetField("_" & ObjectName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
				If fi Is Nothing Then
					'Check base object properties for the underscored _Name
					fi = obj.GetType().BaseType.GetField("_" & ObjectName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
				End If

				If fi Is Nothing Then
					Dim parentObjects As New List(Of Object)
					InitListOfParentObjects(obj, parentObjects)
					For Each possibleParent As Control In parentObjects
						fi = possibleParent.GetType().GetField("_" & ObjectName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
						If fi IsNot Nothing Then
							' From here on obj is the user control that declares the field, which
							' also narrows the name search below when inheritingName is set.
							obj = possibleParent
							Exit For
						End If
					Next
				End If
				If fi Is Nothing Then
					'try to get control via inbuilt GetControl function
					Select Case ObjectName
						' A rule naming the form itself either makes the whole form read-only or
						' closes it outright when it is hidden.
						Case CType(MyForm, Form).Name
							Dim myFrm As Form = CType(MyForm, Form)
							Select Case PropertyState
								Case "Disabled"
									FormSetToReadOnly(MyForm)
								Case "Hidden"
									myFrm.Close()
							End Select
							myFrm = Nothing
						Case Else
							Dim myFormControl As Control
							If Len(inheritingName) > 0 Then
								' With an inheriting name, the search runs inside obj only;
								' otherwise the whole form is searched. A name that is not found
								' leaves myFormControl as Nothing, and the casts below then throw
								' and are traced.
								myFormControl = GetControl(ObjectName, obj, Nothing)
							Else
								myFormControl = GetControl(ObjectName, Nothing, CType(MyForm, Form))
							End If
							Select Case childTypeName
								Case "DevExpress.XtraLayout.LayoutControlGroup"
									'Code added for use with LayoutControlGroup
									Dim myLayoutControlGroup As DevExpress.XtraLayout.LayoutControlGroup
									myLayoutControlGroup = CType(CType(myFormControl, DevExpress.XtraLayout.LayoutControl).Items.FindByName(KeyName), DevExpress.XtraLayout.LayoutControlGroup)
									With myLayoutControlGroup
										If propertyToChange = "Visible" Then
											.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
										Else
											.Enabled = False
										End If
									End With
									myLayoutControlGroup = Nothing
								Case "DevExpress.XtraLayout.LayoutControlItem"
									Dim myLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
									myLayoutControlItem = CType(CType(myFormControl, DevExpress.XtraLayout.LayoutControl).Items.FindByName(KeyName), DevExpress.XtraLayout.LayoutControlItem)
									With myLayoutControlItem
										If propertyToChange = "Visible" Then
											.ContentVisible = False
										' In the disabled case only a hosted control whose exact
										' type is GridControl is changed: its views become
										' non-editable and its ContextMenu is removed. Any other
										' hosted control is left unchanged.
										ElseIf .Control IsNot Nothing Then
											Dim controlType As String = myLayoutControlItem.Control.GetType.ToString()
											Select Case controlType
												Case "DevExpress.XtraGrid.GridControl"
													Dim InnerGridCntrlOnScr As DevExpress.XtraGrid.GridControl
													InnerGridCntrlOnScr = CType(.Control, DevExpress.XtraGrid.GridControl)
													Dim myGridView As GridView
													For Each myGridView In InnerGridCntrlOnScr.Views
														myGridView.OptionsBehavior.Editable = False
													Next
													InnerGridCntrlOnScr.ContextMenu = Nothing
													InnerGridCntrlOnScr = Nothing
													Exit Select
											End Select
										End If
									End With
									myLayoutControlItem = Nothing
								Case "DevExpress.XtraTab.XtraTabPage"
									With CType(myFormControl, DevExpress.XtraTab.XtraTabPage)
										If propertyToChange = "Visible" Then
											.PageVisible = False
										Else
											.PageEnabled = False
										End If
									End With
								Case "DevExpress.XtraNavBar.NavBarControl"
									With CType(myFormControl, DevExpress.XtraNavBar.NavBarControl)
										If propertyToChange = "Visible" Then
											.Visible = False
										Else
											.Enabled = False
										End If
									End With
								Case "DevExpress.XtraNavBar.NavBarGroup"
									' A group is hidden whatever the requested state, as in the
									' maintenance path.
									With CType(myFormControl, DevExpress.XtraNavBar.NavBarControl).Groups(KeyName)
										'Called when a NavBarGroup is disabled
										.Visible = False
									End With

								Case "DevExpress.XtraNavBar.NavBarItem"
									With CType(myFormControl, DevExpress.XtraNavBar.NavBarControl).Items(KeyName)
										If propertyToChange = "Visible" Then
											.Visible = False
										Else
											.Enabled = False
										End If
									End With

								Case "DevExpress.XtraTreeList.TreeList"
									Dim tlCntrl As DevExpress.XtraTreeList.TreeList
									tlCntrl = CType(myFormControl, DevExpress.XtraTreeList.TreeList)
									' With no key, Enabled or Visible is set to False by name
									' through reflection on the whole tree list.
									If Len(KeyName) = 0 Then
										'Assume that whole control is being enabled/disabled/made invisible/visible
										myFormControl.GetType.GetProperty(propertyToChange).SetValue(myFormControl, False, Nothing)
									Else
										Dim tn As TreeListNode
										' Without a KeyFieldName, nodes are matched by the string
										' in their first column, and only among top-level nodes.
										If tlCntrl.KeyFieldName.Length > 0 Then
											With tlCntrl
												Select Case .Columns(.KeyFieldName).ColumnType.Name
													Case "Guid"
														tn = .FindNodeByKeyID(New System.Guid(KeyName))
													Case Else
														tn = .FindNodeByKeyID(KeyName)
												End Select
											End With
										Else
											Dim nds As TreeListNodes
											nds = tlCntrl.Nodes
											tn = Me.GetTreeListNodeByFirstValue(nds, KeyName)
										End If

										If tn Is Nothing Then
											'Node may not be present
										Else
											tn.Visible = False
										End If
									End If
								Case Else
									If propertyToChange = "Visible" Then
										myFormControl.Visible = False
									Else
										myFormControl.Enabled = False
									End If
							End Select
					End Select
				Else 'A Property has been found based on the control name
					' From here dispatch is on the runtime type of the field's value; a field
					' holding Nothing throws on GetType and the rule is traced and skipped.
					Dim fiValue As Object = fi.GetValue(obj)
					Dim fiValueType As String = fiValue.GetType.ToString
					Select Case fiValueType
						' For these containers, hiding hides the container itself, while disabling
						' leaves the container enabled and makes its contents read-only through
						' ControlsDisable.
						Case "DevExpress.XtraEditors.XtraScrollableControl", _
									"System.Windows.Forms.GroupBox", "System.Windows.Forms.Panel", _
									"DevExpress.XtraEditors.SplitContainerControl"
							Dim myObj As Object
							Select Case fiValueType
								Case "DevExpress.XtraEditors.XtraScrollableControl"
									Dim _scrollCntrl As DevExpress.XtraEditors.XtraScrollableControl, myScrollableCntrl As DevExpress.XtraEditors.XtraScrollableControl
									myScrollableCntrl = CType(fiValue, DevExpress.XtraEditors.XtraScrollableControl)
									_scrollCntrl = myScrollableCntrl
									With _scrollCntrl
										If propertyToChange = "Visible" Then
											.Visible = False
										Else
											myObj = myScrollableCntrl
											ControlsDisable(myObj)
										End If
									End With
								Case "System.Windows.Forms.GroupBox"
									Dim _groupBox As System.Windows.Forms.GroupBox, myGbox As System.Windows.Forms.GroupBox
									myGbox = CType(fiValue, System.Windows.Forms.GroupBox)
									_groupBox = myGbox
									With _groupBox
										If propertyToChange = "Visible" Then
											.Visible = False
										Else
											myObj = myGbox
											ControlsDisable(myObj)
										End If
									End With
								Case "System.Windows.Forms.Panel"
									Dim _PanelControl As System.Windows.Forms.Panel, myPanel As System.Windows.Forms.Panel
									myPanel = CType(fiValue, System.Windows.Forms.Panel)
									_PanelControl = myPanel
									With _PanelControl
										If propertyToChange = "Visible" Then
											.Visible = False
										Else
											myObj = myPanel
											ControlsDisable(myObj)
										End If
									End With
								Case "DevExpress.XtraEditors.SplitContainerControl"
									With CType(fiValue, DevExpress.XtraEditors.SplitContainerControl)
										Dim keyInt As Integer
										If KeyName.Length > 0 Then
											' As in the maintenance path, the key is an index into
											' the split container's Controls; for example "0"
											' affects .Controls.Item(0) only.
											keyInt = CInt(KeyName)
											If propertyToChange = "Visible" Then
												.Controls.Item(keyInt).Visible = False
											Else
												myObj = .Controls.Item(keyInt)
												ControlsDisable(myObj)
											End If
										Else 'child is not specified so set all child and parent child
											'and property to specified value
											If propertyToChange = "Visible" Then
												.Visible = False
											Else
												myObj = fiValue
												ControlsDisable(myObj)
											End If
										End If
									End With
							End Select
						Case "DevExpress.XtraBars.BarManager"
							Dim myBarMgr As DevExpress.XtraBars.BarManager = CType(fiValue, DevExpress.XtraBars.BarManager)
							With myBarMgr
								If Len(KeyName) > 0 Then
									'key name is specified
									Select Case childTypeName
										Case "DevExpress.XtraBars.Bar"
											' A bar is hidden for either requested state.
											.Bars.Item(KeyName).Visible = False
										Case "DevExpress.XtraBars.BarSubItem", "DevExpress.XtraBars.BarButtonItem"
											'NOTE that here the VB6 version used to have a BarItem type specified
											'this does not work in .NET 2005 - therefore removed
											With myBarMgr.Items(KeyName)
												If propertyToChange = "Visible" Then
													' When the item is a BarItem, each link that places
													' it is hidden individually; otherwise the item's
													' own Visibility is set to Never.
													If TypeOf myBarMgr.Items(KeyName) Is BarItem Then
														Dim b2 As BarItemLink
														For Each b2 In myBarMgr.Items(KeyName).Links
															b2.Visible = False
														Next
													Else
														.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
													End If
												Else
													.Enabled = False
												End If
											End With
									End Select
								Else
									'do nothing
									'meaning the whole top level toolbar/menubar is being disabled
								End If
							End With

						Case "DevExpress.XtraBars.Docking.DockManager"
							Dim ctrlDockManager As DevExpress.XtraBars.Docking.DockManager
							ctrlDockManager = fiValue
							With ctrlDockManager
								' An empty key affects every dock panel, each in its own Try; a
								' named panel that is missing or fails is silently ignored.
								If Len(KeyName) = 0 Then
									For Each dp As DevExpress.XtraBars.Docking.DockPanel In .Panels
										Try
											With dp
												If propertyToChange = "Visible" Then
													.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
												Else
													.Enabled = False
												End If
											End With
										Catch
										End Try
									Next
								Else
									Try
										With .Panels(KeyName)
											If propertyToChange = "Visible" Then
												.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
											Else
												.Enabled = False
											End If
										End With
									Catch
									End Try
								End If
							End With
							ctrlDockManager = Nothing
						Case "DevExpress.XtraBars.PopupMenu"
							Dim cntrlType As DevExpress.XtraBars.PopupMenu
							cntrlType = CType(fiValue, DevExpress.XtraBars.PopupMenu)
							With cntrlType
								' Both Hidden and Disabled have the same effect on a popup menu:
								' its Manager is cleared.
								.Manager = Nothing
							End With
						Case "DevExpress.XtraNavBar.NavBarControl"
							Dim cntrlType As DevExpress.XtraNavBar.NavBarControl
							cntrlType = CType(fiValue, DevExpress.XtraNavBar.NavBarControl)
							With cntrlType
								Select Case childTypeName
									Case "DevExpress.XtraNavBar.NavBarGroup"
										' A group is hidden for either requested state; item links
										' honour the Visible/Enabled choice.
										.Groups(KeyName).Visible = False
									Case "DevExpress.XtraNavBar.NavBarItemLink"
										With .Items(KeyName)
											If propertyToChange = "Visible" Then
												.Visible = False
											Else
												.Enabled = False
											End If
										End With
									Case Else
										If propertyToChange = "Visible" Then
											.Visible = False
										Else
											.Enabled = False
										End If
								End Select
							End With
						Case "DevExpress.XtraNavBar.NavBarGroup"
							CType(fiValue, DevExpress.XtraNavBar.NavBarGroup).Visible = False
						Case "DevExpress.XtraNavBar.NavBarItem"
							Dim cntrlType As DevExpress.XtraNavBar.NavBarItem
							cntrlType = CType(fiValue, DevExpress.XtraNavBar.NavBarItem)
							With cntrlType
								If propertyToChange = "Visible" Then
									.Visible = False
								Else
									.Enabled = False
								End If
							End With
						Case "DevExpress.XtraTab.XtraTabPage"
							Dim cntrlType As DevExpress.XtraTab.XtraTabPage
							cntrlType = CType(fiValue, DevExpress.XtraTab.XtraTabPage)
							With cntrlType
								If propertyToChange = "Visible" Then
									.PageVisible = False
								Else
									.PageEnabled = False
								End If
							End With
						Case "System.Windows.Forms.TreeView"
							Dim tvCntrl As System.Windows.Forms.TreeView
							tvCntrl = CType(fiValue, System.Windows.Forms.TreeView)
							If Len(KeyName) = 0 Then
								fiValue.GetType.GetProperty(propertyToChange).SetValue(fiValue, False, Nothing)
							Else
								Dim tn As TreeNode
								Dim ndCollection As System.Windows.Forms.TreeNodeCollection
								ndCollection = tvCntrl.Nodes
								' Matching nodes are removed from the tree rather than hidden, so
								' the node cannot be restored without rebuilding the tree.
								tn = TreeNodeGetByTag(ndCollection, KeyName)
								If tn Is Nothing Then
									'note this can occur with client tabcontrol.
								Else
									tn.Remove()
								End If
							End If
						Case "DevExpress.XtraTreeList.TreeList"
							Dim tlCntrl As DevExpress.XtraTreeList.TreeList
							tlCntrl = CType(fiValue, DevExpress.XtraTreeList.TreeList)
							If Len(KeyName) = 0 Then
								fiValue.GetType.GetProperty(propertyToChange).SetValue(fiValue, False, Nothing)
							Else
								Dim tn As TreeListNode
								With tlCntrl
									' Node lookup follows the same rules as the name-search
									' branch: FindNodeByKeyID, with Guid parsing for a Guid key
									' column, or a first-column match among top-level nodes when
									' there is no KeyFieldName.
									If tlCntrl.KeyFieldName.Length > 0 Then
										Select Case .Columns(.KeyFieldName).ColumnType.Name
											Case "Guid"
												tn = .FindNodeByKeyID(New System.Guid(KeyName))
											Case Else
												tn = .FindNodeByKeyID(KeyName)
										End Select
									Else
										Dim nds As TreeListNodes = tlCntrl.Nodes
										tn = GetTreeListNodeByFirstValue(nds, KeyName)
									End If

								End With
								If tn Is Nothing Then
								Else
									tn.Visible = False
								End If
							End If
						Case Else
							' As in the maintenance path, only a direct BaseListControl subclass
							' is made read-only through its ReadOnly property.
							Dim cntrlBaseType As String = fiValue.GetType.BaseType.ToString()
							If cntrlBaseType = "Torvovia.WinUI.BaseListControl" Then
								CType(fiValue, Torvovia.WinUI.BaseListControl).ReadOnly = True
							Else
								Select Case propertyToChange
									Case "Enabled"
										Try
											' Read-only is preferred for a disable rule; a type
											' without a ReadOnly property makes GetProperty return
											' Nothing, the call throws, and the Catch disables the
											' control instead.
											fiValue.GetType.GetProperty("ReadOnly").SetValue(fiValue, True, Nothing)
										Catch ex As Exception
											fiValue.GetType.GetProperty(propertyToChange).SetValue(fiValue, False, Nothing)
										End Try
									Case Else
										fiValue.GetType.GetProperty(propertyToChange).SetValue(fiValue, False, Nothing)
								End Select
							End If
					End Select

				End If
			Catch ex As Exception
				' Any failure in locating or changing the target ends here, so that rule has no
				' effect and the caller moves on to its next row.
				Trace.WriteLine("SecurityApplyTo Error: " & ex.Message)
			End Try
		End If
	End Sub

	''' <summary>
	''' Depth-first search in which each node is compared before its children. The Tag is converted
	''' to a String; if the conversion throws, the Catch skips both that node and its whole subtree.
	''' </summary>
	Private Function TreeNodeGetByTag(ByRef MyTreeNodeCollection As TreeNodeCollection, ByVal szKeyName As String) As TreeNode
		'Searches a TreeNodeCollection by "Tag" for the given name/value
		Dim tn As TreeNode
		For Each tn In MyTreeNodeCollection
			With tn
				Try
					If CType(.Tag, System.String) = szKeyName Then
						Return tn
					Else
						Dim stn As TreeNode
						stn = TreeNodeGetByTag(tn.Nodes, szKeyName)
						If Not stn Is Nothing Then
							Return stn
						End If
					End If
				Catch
				End Try
			End With
		Next
		Return Nothing
	End Function

	''' <summary>
	''' Checks only the nodes directly in the given collection, without visiting child nodes.
	''' Object.Equals against a String only matches a cell value that is itself an equal String, so
	''' Guid or numeric keys never match.
	''' </summary>
	Private Function GetTreeListNodeByKeyFieldName(ByRef MyTreeNodeCollection As TreeListNodes, ByVal itemCaption As String) As TreeListNode
		'Searches a TreeListNodes collection by "KeyFieldName" for the given name/value
		Dim tn As TreeListNode
		Dim strKeyFieldName As String
		strKeyFieldName = MyTreeNodeCollection.TreeList.KeyFieldName
		For Each tn In MyTreeNodeCollection
			With tn
				Try
					If .Item(strKeyFieldName).Equals(itemCaption) Then
						Return tn
					End If
				Catch
				End Try
			End With
		Next
		Return Nothing
	End Function

	''' <summary>
	''' Checks only the given collection's nodes, not their children, comparing the value in column
	''' 0 converted to a String. A node whose value cannot be converted is skipped.
	''' </summary>
	Private Function GetTreeListNodeByFirstValue(ByRef MyTreeNodeCollection As TreeListNodes, ByVal firstValue As String) As TreeListNode
		'Searches a TreeListNodes collection by "The Value in the First Field" for the given name/value
		Dim tn As TreeListNode
		For Each tn In MyTreeNodeCollection
			With tn
				Try
					If CType(.GetValue(0), String) = firstValue Then
						Return tn
					End If
				Catch
				End Try
			End With
		Next
		Return Nothing
	End Function

	Public Overloads Sub FormSecurityApply(ByVal AppAssemblyName As String, ByRef MyForm As System.Windows.Forms.Form)
		' Empty child and key names are passed on unchanged to the security query for the form.
		FormSecurityApply(AppAssemblyName, MyForm, "", "")
	End Sub

	''' <summary>
	''' Queries rule rows by assembly name, the form's runtime type name, and the child and key
	''' names, then applies each row in order. Later rows can override earlier ones on the same
	''' target, and a rule that closes the form does not stop the remaining rows being applied.
	''' </summary>
	Public Overloads Sub FormSecurityApply(ByVal AppAssemblyName As String, ByRef MyForm As System.Windows.Forms.Form, ByVal ChildName As String, ByVal KeyName As String)
		'Calls the low level procedure used to check and apply form based security
		'if required
		Dim childTypeName, inheritingName As String, propertyName, PropertyState As String
		If mRadApp.Security.Enabled = True Then
			Dim dt As DataTable
			If mSecurityObject Is Nothing Then mSecurityObject = New Torvovia.Core.ObjectSecurity(modTorvoviaWin.gRadBaseFormManager.SysArgs)
			dt = modTorvoviaWin.gRadBaseFormManager.SysArgs.CoreApp.Security.GetSecurityObjectsForCurrentUserAndParentObject(AppAssemblyName, MyForm.GetType.Name, ChildName, KeyName)

			If Not dt Is Nothing Then
				Dim dr As DataRow
				For Each dr In dt.Rows
					' Columns used: 5 object name, 6 child type name, 7 state ("Disabled" or
					' "Hidden"), 8 key name and 9 inheriting control name. Column 8 is held in
					' propertyName but is passed on as SecurityApplyTo's KeyName.
					childTypeName = dr.Item(6)
					PropertyState = dr.Item(7)
					propertyName = dr.Item(8)
					inheritingName = dr.Item(9)

					SecurityApplyTo(MyForm, dr.Item(5), PropertyState, childTypeName, propertyName, inheritingName)
					dr = Nothing
				Next
			End If
		End If
	End Sub

	''' <summary>
	''' The read-only SecuritySystemId can only be assigned here, and mRadApp must be set before any
	''' FormSecurityApply call, because that method reads mRadApp.Security without a null check.
	''' </summary>
	Public Sub New(ByRef seltaRenApp As ISeltaRenApplication)
		mRadApp = seltaRenApp
		Me.SecuritySystemId = seltaRenApp.SecuritySystemId
	End Sub

End Class
End Namespace
