Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design

''' <summary>
''' A drop-down property editor for choosing a sibling control of an rsUIToFilterArgsControl.
''' </summary>
Public Class UIToFilterArgsControlLookupEditor
    Inherits UITypeEditor
    Private editorService As IWindowsFormsEditorService

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        'Tell the designer that we want to show a DropDown editor
        Return UITypeEditorEditStyle.DropDown
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, _
                    ByVal provider As IServiceProvider, ByVal value As Object) As Object
        If Not provider Is Nothing Then

            ' This is stored in a field because the Click handler needs it to close the drop-down.
            editorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
            '1.  Load and set the editor with the available model elements
            Dim dropDownControl As New ListBox
            AddHandler dropDownControl.Click, AddressOf DropDownControl_Click

            ' The edited instance must be an rsUIToFilterArgsControl, otherwise CType throws.
            Dim filterArgsControl As rsUIToFilterArgsControl = CType(context.Instance, rsUIToFilterArgsControl)
            ' Only a ContainerControl parent is searched. Under a plain Panel the list stays
            ' empty.
            Dim containerControl As ContainerControl = TryCast(filterArgsControl.Parent, ContainerControl)
            If containerControl IsNot Nothing Then

                'Collect the containing control's controls
                For Each c As Control In containerControl.Controls
                    'We don't want to add the control that contains me, not some generic control
                    Dim controlType As String = c.GetType.ToString
                    ' Types are compared by exact full name, so subclasses of these types are
                    ' still listed.
                    If controlType <> "Torvovia.WinUI.rsUIToFilterArgsControl" AndAlso
                            controlType <> "DevExpress.XtraEditors.LabelControl" Then
                        dropDownControl.Items.Add(c)
                    End If
                Next
            End If

            '2.  Always set the chosen item if it currently exists
            If Not value Is Nothing Then
                ' This only takes effect if the value is one of the listed controls.
                dropDownControl.SelectedItem = value
            End If

            editorService.DropDownControl(dropDownControl)

            '4.  Now extract the selected item, setting to nothing 
            '    if none have been set
            If dropDownControl.SelectedItem Is Nothing Then
                ' Closing with nothing selected clears the property.
                value = Nothing
            Else
                value = CType(dropDownControl.SelectedItem, Control)
            End If
        End If
        Return value
    End Function

    Private Sub DropDownControl_Click(sender As Object, e As EventArgs)
        If Not editorService Is Nothing Then
            editorService.CloseDropDown()

            If Not sender Is Nothing Then
                Dim ASPxListBox As ListBox = CType(sender, ListBox)

                If Not ASPxListBox Is Nothing Then
                    ' The handler is detached after the first click, since each edit creates a new
                    ' ListBox.
                    RemoveHandler ASPxListBox.Click, AddressOf DropDownControl_Click
                    ASPxListBox = Nothing
                End If
            End If
        End If

    End Sub

End Class
