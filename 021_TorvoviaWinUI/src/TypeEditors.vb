Option Explicit On
Option Strict On

Imports System
Imports System.Drawing.Design
Imports System.Reflection
Imports System.Text
Imports System.ComponentModel.Design
Imports System.ComponentModel


''' <summary>
''' Class to bring up a dropdown listbox for filter components
''' </summary>
''' <remarks></remarks>
Public Class FilterArgumentsComponentTypeEditor
	Inherits System.Drawing.Design.UITypeEditor

	''' <summary>
	''' Set on every EditValue call and read by the click handler, which needs it to close the
	''' dropdown.
	''' </summary>
	Private editorService As System.Windows.Forms.Design.IWindowsFormsEditorService

	' Indicate that we show a dropdown editor, as opposed to a modal dialog editor
	Public Overloads Overrides Function GetEditStyle( _
			context As System.ComponentModel.ITypeDescriptorContext) _
			As System.Drawing.Design.UITypeEditorEditStyle

		Return System.Drawing.Design.UITypeEditorEditStyle.DropDown

	End Function

	Public Overloads Overrides Function EditValue( _
			context As System.ComponentModel.ITypeDescriptorContext, _
			provider As System.IServiceProvider, _
			value As Object) As Object

		Dim lbList As System.Windows.Forms.ListBox
		Dim obj As Object

		If Not provider Is Nothing Then

			'Get the appropriate design time resource
			editorService = CType( _
				provider.GetService( _
				GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), _
				System.Windows.Forms.Design.IWindowsFormsEditorService)

			' Create a listbox to display in a DropDownEditor
			lbList = New System.Windows.Forms.ListBox()

			' A single click both selects an item and closes the dropdown, so the value is
			' committed on the first click.
			AddHandler lbList.Click, New System.EventHandler(AddressOf DropDownControl_Click)

			' Loop through the components in the selected design.
			' If one is a ReportFilter object, add it to the listbox.
			For Each obj In context.Container.Components.OfType(Of Torvovia.Core.ReportFilter)

				lbList.Items.Add(obj)

			Next

			If value IsNot Nothing Then

				' Make sure that the currently selected item is selected in
				' the listbox.
				lbList.SelectedItem = value

			End If

			' Show the listbox that contains all eligible filter
			' components for the selected design.
			editorService.DropDownControl(lbList)

			' Once the listbox is closed, return the selected item
			' so that it can be persisted to the form's 
			' InitializeComponent method.
			value = lbList.SelectedItem

		End If

		' Without a provider no list is shown and the incoming value is returned unchanged.
		Return value

	End Function


	Private Shared Function GetListOfLoadedAssemblies() As Assembly()

		Return System.AppDomain.CurrentDomain.GetAssemblies

	End Function

	Private Sub DropDownControl_Click(ByVal sender As Object, ByVal e As System.EventArgs)

		' Close the DropDownEditor when the listbox is clicked.
		If Not editorService Is Nothing Then

			' DropDownControl blocks until this call, so closing here lets EditValue go on to
			' read the clicked item.
			editorService.CloseDropDown()
			If sender IsNot Nothing Then
				Dim lb As System.Windows.Forms.ListBox
				lb = CType(sender, System.Windows.Forms.ListBox)
				If lb IsNot Nothing Then
					' A new AddressOf delegate to the same method on the same instance
					' compares equal, so this removes the handler added in EditValue.
					RemoveHandler lb.Click, New System.EventHandler(AddressOf DropDownControl_Click)
					lb = Nothing
				End If
			End If

		End If

	End Sub

End Class
''' <summary>
''' Dropdown editor that lists names of ReportFilterItem properties on the filter of the parent
''' criteria control, and stores the chosen name as a string.
''' </summary>
Public Class FilterArgumentsPropertyEditor
	Inherits System.Drawing.Design.UITypeEditor

	Private editorService As System.Windows.Forms.Design.IWindowsFormsEditorService

	Public Overloads Overrides Function GetEditStyle( _
			context As System.ComponentModel.ITypeDescriptorContext) _
			As System.Drawing.Design.UITypeEditorEditStyle

		Return System.Drawing.Design.UITypeEditorEditStyle.DropDown

	End Function
	Public Overloads Overrides Function EditValue( _
		context As System.ComponentModel.ITypeDescriptorContext, _
		provider As System.IServiceProvider, _
		value As Object) As Object

		Dim lbList As System.Windows.Forms.ListBox
		Dim currentControl As rsUIToFilterArgsControl

		If Not provider Is Nothing Then

			'Get the appropriate design time resource
			editorService = CType( _
				provider.GetService( _
				GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), _
				System.Windows.Forms.Design.IWindowsFormsEditorService)

			' Create a listbox to display in a DropDownEditor
			lbList = New System.Windows.Forms.ListBox()

			AddHandler lbList.Click, New System.EventHandler(AddressOf DropDownControl_Click)

			' Loop through the properties of ReportFilter
			' If the property type is ReportFilterItem, add to listbox
			currentControl = CType(context.Instance, rsUIToFilterArgsControl)
			' The edited instance must be an rsUIToFilterArgsControl. Only a direct parent of
			' this type supplies properties, otherwise the list stays empty.
			If TypeOf (currentControl.Parent) Is BaseReportCriteriaControlUsingComponent Then

				Dim rfc As BaseReportCriteriaControlUsingComponent = DirectCast(currentControl.Parent, BaseReportCriteriaControlUsingComponent)
				Dim rf As Torvovia.Core.ReportFilter = rfc.ReportFilter
				' GetType gives the runtime type, so properties declared on subclasses of
				' ReportFilter are listed too.
				Dim rftype As Type = rf.GetType
				For Each prop As System.Reflection.PropertyInfo In rftype.GetProperties(BindingFlags.Public Or BindingFlags.Instance)

					' Matching is by exact full type name, so a property typed as a subclass
					' of ReportFilterItem is not listed.
					Select Case prop.PropertyType.ToString
						Case "Torvovia.Core.ReportFilterItem"

							lbList.Items.Add(prop.Name)

					End Select

				Next

			End If

			' Items are property name strings, so the current value is found only if it equals
			' one of those names.
			If value IsNot Nothing Then

				' Make sure that the currently selected item is selected in
				' the listbox.
				lbList.SelectedItem = value

			End If

			' Show the listbox that contains all eligible filter
			' properties for the selected design.
			editorService.DropDownControl(lbList)

			' Once the listbox is closed, return the selected property
			' name so that it can be persisted to the form's 
			' InitializeComponent method.
			value = CStr(lbList.SelectedItem)

		End If

		Return value

	End Function

	Private Sub DropDownControl_Click(ByVal sender As Object, ByVal e As System.EventArgs)

		' Close the DropDownEditor when the listbox is clicked.
		If Not editorService Is Nothing Then

			editorService.CloseDropDown()
			If sender IsNot Nothing Then
				Dim lb As System.Windows.Forms.ListBox
				lb = CType(sender, System.Windows.Forms.ListBox)
				If lb IsNot Nothing Then
					RemoveHandler lb.Click, New System.EventHandler(AddressOf DropDownControl_Click)
					lb = Nothing
				End If
			End If

		End If

	End Sub

End Class
'--------------------------------------------------
' Define a class derived from UITypeEditor that
' performs UI-based editing for list control type
' properties.
Public Class ListControlTypeEditor
	Inherits System.Drawing.Design.UITypeEditor

	Private editorService As System.Windows.Forms.Design.IWindowsFormsEditorService

	' Indicate that we show a dropdown editor, as opposed to a modal dialog editor
	Public Overloads Overrides Function GetEditStyle( _
			context As System.ComponentModel.ITypeDescriptorContext) _
			As System.Drawing.Design.UITypeEditorEditStyle

		Return System.Drawing.Design.UITypeEditorEditStyle.DropDown

	End Function

	Public Overloads Overrides Function EditValue( _
			context As System.ComponentModel.ITypeDescriptorContext, _
			provider As System.IServiceProvider, _
			value As Object) As Object

		Dim lbList As System.Windows.Forms.ListBox

		'Get the appropriate design time resource
		editorService = CType( _
			provider.GetService( _
			GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), _
			System.Windows.Forms.Design.IWindowsFormsEditorService)

		' Create a listbox to display in a DropDownEditor
		lbList = New System.Windows.Forms.ListBox()

		' The Click handler closes the dropdown as soon as an item is picked.
		AddHandler lbList.Click, New System.EventHandler(AddressOf lb_Click)

		' Loop through the types in the loaded assemblies.
		' If one derives from BaseListControl, add it to the listbox.
		ListBoxAddItems(lbList)

		If value IsNot Nothing Then

			' Make sure that the currently selected item is selected in
			' the listbox.
			lbList.SelectedItem = value

		End If

		' Show the listbox that contains all eligible types.
		editorService.DropDownControl(lbList)

		' Once the listbox is closed, return the selected type
		' so that it can be persisted to the form's 
		' InitializeComponent method.
		value = CType(lbList.SelectedItem, Type)

		Return value

	End Function

	Private Shared Function GetListOfLoadedAssemblies() As Assembly()

		Return System.AppDomain.CurrentDomain.GetAssemblies

	End Function

	Private Shared Function GetLoadableTypes(ByVal asm As Assembly) As Type()

		Try
			Return asm.GetTypes()
		Catch ex As ReflectionTypeLoadException
			Return ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
		End Try

	End Function

	''' <summary>
	''' Adds every strict subclass of BaseListControl, excluding BaseListControl itself. Types
	''' keep assembly load order and GetTypes order, unsorted.
	''' </summary>
	Private Sub ListBoxAddItems(ByVal lstBox As System.Windows.Forms.ListBox)

		Dim sb As StringBuilder
		Dim blnMsgBox As Boolean = False
		Dim blnGo As Boolean

		sb = New StringBuilder

		Dim aL As System.Reflection.Assembly

		' Only assemblies already loaded into the designer's domain are scanned. A type in an
		' assembly not yet loaded does not appear.
		For Each aL In System.AppDomain.CurrentDomain.GetAssemblies

			' If blnMsgBox = False (which is the norm unless testing-> Debug mode) Then
			' go and process the assembly.
			' If blnMsgBox = True then go ahead and first check the assembly name starts with R
			' If it dosent move onto the next assembly.

			If blnMsgBox = True Then
				' Diagnostic mode only scans assemblies whose full name starts with "R". With
				' blnMsgBox False, every assembly is scanned.
				blnGo = (aL.FullName.Substring(0, 1) = "R")
			Else
				blnGo = True
			End If
			If blnGo Then
				' Types that cannot load are left out and the rest of the assembly is still
				' scanned. The empty catch skips an assembly only on any other failure.
				Try
					' Get every matching type in the assembly
					Dim q = From t In GetLoadableTypes(aL)
							Where t.IsSubclassOf(GetType(BaseListControl))
					' The query is deferred: Count runs GetTypes once and the loop below runs
					' it again.
					If q.Count > 0 Then   ' there is at least one matching type
						' Cleared for each assembly, so each message box lists a single
						' assembly and its matching types.
						sb.Length = 0
						sb.Append(aL.FullName & ":" & vbCrLf)
						For Each t In q
							sb.Append(t.Name & vbCrLf)
							' The ListBox shows each Type through ToString, which gives the
							' namespace-qualified name.
							lstBox.Items.Add(t)
						Next
						'If MsgBoxs are needed then dump the data out.
						If blnMsgBox = True Then
							MsgBox(sb.ToString)
						End If
					End If
				Catch ex As Exception
				End Try
			End If
		Next

	End Sub

	Private Sub lb_Click(ByVal sender As Object, ByVal e As System.EventArgs)

		' Close the DropDownEditor when the listbox is clicked.
		If Not editorService Is Nothing Then

			editorService.CloseDropDown()
			If sender IsNot Nothing Then
				Dim lb As System.Windows.Forms.ListBox
				lb = CType(sender, System.Windows.Forms.ListBox)
				If lb IsNot Nothing Then
					RemoveHandler lb.Click, New System.EventHandler(AddressOf lb_Click)
					lb = Nothing
				End If
			End If

		End If

	End Sub

End Class

''' <summary>
''' Dropdown editor that lists subclasses of BaseBusinessClass from loaded assemblies and stores
''' the chosen Type.
''' </summary>
Public Class BOTypeEditor
	Inherits System.Drawing.Design.UITypeEditor

	Private editorService As System.Windows.Forms.Design.IWindowsFormsEditorService

	' Indicate that we show a dropdown editor, as opposed to a modal dialog editor
	Public Overloads Overrides Function GetEditStyle( _
			context As System.ComponentModel.ITypeDescriptorContext) _
			As System.Drawing.Design.UITypeEditorEditStyle

		Return System.Drawing.Design.UITypeEditorEditStyle.DropDown

	End Function

	Public Overloads Overrides Function EditValue( _
			context As System.ComponentModel.ITypeDescriptorContext, _
			provider As System.IServiceProvider, _
			value As Object) As Object

		Dim lbList As System.Windows.Forms.ListBox

		'Get the appropriate design time resource
		editorService = CType( _
			provider.GetService( _
			GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), _
			System.Windows.Forms.Design.IWindowsFormsEditorService)

		' Create a listbox to display in a DropDownEditor
		lbList = New System.Windows.Forms.ListBox()

		AddHandler lbList.Click, New System.EventHandler(AddressOf lb_Click)

		' Loop through the types in the loaded assemblies.
		' If one is a business class, add it to the listbox.
		ListBoxAddItems(context, lbList)

		If value IsNot Nothing Then

			' Make sure that the currently selected item is selected in
			' the listbox.
			lbList.SelectedItem = value

		End If

		' Show the listbox that contains all eligible types.
		editorService.DropDownControl(lbList)

		' Once the listbox is closed, return the selected type
		' so that it can be persisted to the form's 
		' InitializeComponent method.
		value = CType(lbList.SelectedItem, Type)

		Return value

	End Function

	Private Shared Function GetListOfLoadedAssemblies() As Assembly()

		Return System.AppDomain.CurrentDomain.GetAssemblies

	End Function

	Private Shared Function GetLoadableTypes(ByVal asm As Assembly) As Type()

		Try
			Return asm.GetTypes()
		Catch ex As ReflectionTypeLoadException
			Return ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
		End Try

	End Function

	Private Sub ListBoxAddItems(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal lstBox As System.Windows.Forms.ListBox)

		Dim sb As StringBuilder
		Dim sbExceptions As StringBuilder
		Dim blnMsgBox As Boolean = False
		Dim blnGo As Boolean

		sb = New StringBuilder
		sbExceptions = New StringBuilder

		Dim aL As System.Reflection.Assembly

		For Each aL In System.AppDomain.CurrentDomain.GetAssemblies

			' If blnMsgBox = False (which is the norm unless testing-> Debug mode) Then
			' go and process the assembly.
			' If blnMsgBox = True then go ahead and first check the assembly name starts with R
			' If it dosent move onto the next assembly.

			Try
				' Here the Try also covers the name check, so any failure for an assembly only
				' skips that assembly.
				If blnMsgBox = True Then
					blnGo = (aL.FullName.Substring(0, 1) = "R")
				Else
					blnGo = True
				End If
				If blnGo Then
					' Get every matching type in the assembly
					Dim q = From t In GetLoadableTypes(aL)
							Where t.IsSubclassOf(GetType(Torvovia.Core.BaseBusinessClass))
					If q.Count > 0 Then   ' there is at least one business class
						sb.Length = 0
						sb.Append(aL.FullName & ":" & vbCrLf)
						' Sorted by name within each assembly only. Assemblies still appear in
						' load order.
						For Each t In q.OrderBy(Function(k) k.Name)
							sb.Append(t.Name & vbCrLf)
							lstBox.Items.Add(t)
						Next
						'If MsgBoxs are needed then dump the data out.
						If blnMsgBox = True Then
							MsgBox(sb.ToString)
						End If
					End If
				End If
			Catch ex As Exception
				' Failing assembly names are collected only in diagnostic mode, so the message
				' box below never shows otherwise.
				If blnMsgBox = True Then
					sbExceptions.Append(aL.FullName & ":" & vbCrLf)
				End If
			End Try
		Next

		If sbExceptions.Length > 0 Then
			MsgBox(sbExceptions.ToString)
		End If

	End Sub

	Private Sub lb_Click(ByVal sender As Object, ByVal e As System.EventArgs)

		' Close the DropDownEditor when the listbox is clicked.
		If Not editorService Is Nothing Then

			editorService.CloseDropDown()
			If sender IsNot Nothing Then
				Dim lb As System.Windows.Forms.ListBox
				lb = CType(sender, System.Windows.Forms.ListBox)
				If lb IsNot Nothing Then
					RemoveHandler lb.Click, New System.EventHandler(AddressOf lb_Click)
					lb = Nothing
				End If
			End If

		End If

	End Sub

End Class
