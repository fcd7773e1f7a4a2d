' Settings page for two grid options. Each property wraps one checkbox, so the checkbox state is
' the value. LoadSettings copies the AppRegistry flags into the checkboxes, SaveSettings writes
' the checked states back, and ValidateSettings accepts everything, so a save stores exactly what
' is ticked.
Option Explicit On 
Option Infer Off
Option Strict On

Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms

Public Class DataGridOrPivotGridSettingsControl
    Inherits BaseSettingsControl

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Returns a new page bound to the given system arguments, not this instance.
    ''' </summary>
    Public Overrides Function CreateInstance(ByVal sysArgs As ISystemArguments) As ISettingsUI
        Return New DataGridOrPivotGridSettingsControl(sysArgs)
    End Function


    Public Overrides ReadOnly Property SettingsName As String
        Get
            Return "Data/Pivot Grids"
        End Get
    End Property

    ''' <summary>
    ''' Both constructors call InitializeComponent so the checkboxes exist before any property is
    ''' used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Empty handler: the page has only checkboxes and no lookup lists.
    ''' </summary>
    Private Sub DataGridOrPivotGridSettingsControl_evtLoadLookupControls() Handles MyBase.evtLoadLookupControls
    End Sub

#Region " Settings Properties "

    Public Property UseExporterFactoryMethod As Boolean
        Get
            Return Me.ChkUseExporterFactoryMethod.Checked
        End Get
        Set(value As Boolean)
            Me.ChkUseExporterFactoryMethod.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Stored on the registry side as UseLinqAsSource. LoadSettings and SaveSettings do that name
    ''' mapping, so renaming either side means changing both methods.
    ''' </summary>
    Public Property UseLinqAsDatasource As Boolean
        Get
            Return Me.ChkUseLinqAsDatasource.Checked
        End Get
        Set(value As Boolean)
            Me.ChkUseLinqAsDatasource.Checked = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Copies both flags into the checkboxes and always returns True.
    ''' </summary>
    Public Overrides Function LoadSettings() As Boolean

        With AppRegistry
            Me.UseExporterFactoryMethod = .UseExporterFactoryMethod
            Me.UseLinqAsDatasource = .UseLinqAsSource
        End With
        Return True
    End Function

    ''' <summary>
    ''' Writes both checked states back and always returns True.
    ''' </summary>
    Public Overrides Function SaveSettings() As Boolean

        With AppRegistry
            .UseExporterFactoryMethod = Me.UseExporterFactoryMethod
            .UseLinqAsSource = Me.UseLinqAsDatasource
        End With
        Return True
    End Function

    Public Overrides Function ValidateSettings(showWarnings As Boolean) As Boolean
        Return True
    End Function

End Class
