' Provides a design-time drop-down editor, attached to FilterArgumentComponent.FilterArguments,
' that picks a type and creates an instance of it. EditValue fills a ListBox with every type from
' the assembly that declares IFilterArguments and is assignable to BaseListControl, except
' BaseListControl itself, and preselects the type of the current value. It then blocks in
' DropDownControl until a click closes the drop-down. The editorService field carries the service
' from EditValue to lb_Click.
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports Torvovia.Interfaces

Public Class FilterArgumentTypeEditor
    Inherits System.Drawing.Design.UITypeEditor

    Dim editorService As IWindowsFormsEditorService


    Public Overloads Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return System.Drawing.Design.UITypeEditorEditStyle.DropDown
    End Function

    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object

        editorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

        Dim lb As New ListBox

        AddHandler lb.Click, AddressOf lb_Click
        ' this is the class to exclude from the derived list.
        Dim BaseClassType As Type = GetType(BaseListControl)

        For Each t As Type In GetType(IFilterArguments).Assembly.GetTypes().Where(Function(p) BaseClassType.IsAssignableFrom(p))
            ' BaseListControl is left out by comparing names, so any other type with the same
            ' simple name is left out as well.
            If t.Name <> BaseClassType.Name Then
                lb.Items.Add(t)
            End If
        Next

        If value IsNot Nothing Then
            lb.SelectedItem = value.GetType()
        End If

        ' Waits here until lb_Click calls CloseDropDown or the user dismisses the drop-down.
        editorService.DropDownControl(lb)

        Dim selectedType As System.Type = DirectCast(lb.SelectedItem, System.Type)
        ' Only a type that implements IFilterArguments can fill the property; any other choice
        ' leaves the value unchanged.
        If selectedType IsNot Nothing AndAlso GetType(IFilterArguments).IsAssignableFrom(selectedType) _
            AndAlso (value Is Nothing OrElse value.GetType() IsNot selectedType) Then
            ' A new instance is built with the type's parameterless constructor. Choosing the type
            ' the value already has returns the existing instance unchanged.
            value = System.Activator.CreateInstance(selectedType)
        End If

        Return value
    End Function

    Private Sub lb_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If editorService IsNot Nothing Then
            editorService.CloseDropDown()
            If sender IsNot Nothing Then
                Dim lb As ListBox = DirectCast(sender, ListBox)
                If lb IsNot Nothing Then
                    ' The handler comes off after the drop-down closes, so this ListBox no longer
                    ' calls lb_Click.
                    RemoveHandler lb.Click, AddressOf lb_Click
                    lb = Nothing
                End If
            End If
        End If
    End Sub
End Class
