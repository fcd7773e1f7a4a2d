Imports Torvovia.Interfaces

''' <summary>
''' Component that holds a filter arguments value so it can be set in the designer.
''' </summary>
Public Class FilterArgumentComponent
    Inherits System.ComponentModel.Component

#Region " Component Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' MyClass.New runs this class's own parameterless constructor. That way
        ' InitializeComponent has run before the component is added to the designer container.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is disposed only on an explicit dispose. MyBase.Dispose sits in Finally,
            ' so it still runs if that throws.
            If disposing Then
                If Not (components Is Nothing) Then components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

    Private _FilterArguments As IFilterArguments
    ''' <summary>
    ''' The Editor attribute makes the property grid show a drop-down from FilterArgumentTypeEditor
    ''' instead of a plain field.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.Editor(GetType(FilterArgumentTypeEditor), GetType(System.Drawing.Design.UITypeEditor))>
    Public Property FilterArguments() As IFilterArguments
        Get
            Return _FilterArguments
        End Get
        Set(ByVal value As IFilterArguments)
            _FilterArguments = value
        End Set
    End Property
End Class
