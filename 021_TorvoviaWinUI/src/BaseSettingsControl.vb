' Provides a base settings panel that implements ISettingsUI with do-nothing defaults for
' subclasses to override. Setting the system arguments, through the constructor or Init, also
' hooks their shared object-events source. The AppRegistry is built lazily from those arguments.
' Either Init overload raises evtLoadLookupControls, so subclasses can fill their lookup controls
' once the panel has its arguments or has been placed.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel

Public Class BaseSettingsControl
    Inherits System.Windows.Forms.UserControl
    Implements ISettingsUI

    Private __SysArgs As Interfaces.ISystemArguments
    ''' <summary>
    ''' Assigning also rewires objObjectEvents to the new arguments' events; a Nothing value leaves
    ''' the previous events object hooked.
    ''' </summary>
    Protected Property mSysArgs As Interfaces.ISystemArguments
        Get
            Return __SysArgs
        End Get
        Set(value As Interfaces.ISystemArguments)
            __SysArgs = value
            If value IsNot Nothing Then
                objObjectEvents = value.ObjectEvents
            End If
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New()
        InitializeComponent()
        Me.mSysArgs = sysArgs
    End Sub

    Public Event evtLoadLookupControls()

    Protected Friend WithEvents objObjectEvents As Interfaces.IObjectEvents

    Private _AppRegistry As Torvovia.Core.AppRegistry
    Public ReadOnly Property AppRegistry() As Torvovia.Core.AppRegistry
        Get
            ' Built once from whatever mSysArgs holds at first access and then cached, so later
            ' changes to mSysArgs do not replace it.
            If _AppRegistry Is Nothing Then
                _AppRegistry = New Torvovia.Core.AppRegistry(mSysArgs)
            End If
            Return _AppRegistry
        End Get
    End Property

    Public Overridable Function CreateInstance(sysArgs As ISystemArguments) As ISettingsUI Implements ISettingsUI.CreateInstance
        Return Nothing
    End Function

    Public Overridable ReadOnly Property Hidden As Boolean Implements ISettingsUI.Hidden
        Get
            Return False
        End Get
    End Property

    Public Sub Init(sysArgs As Interfaces.ISystemArguments)
        Me.mSysArgs = sysArgs

        RaiseEvent evtLoadLookupControls()
    End Sub

    ''' <summary>
    ''' Places the panel inside the given container and fills it, then raises the same event as the
    ''' other overload, so calling both overloads fires it twice.
    ''' </summary>
    Public Sub Init(controlContainer As Control) Implements ISettingsUI.Init
        Me.Parent = controlContainer
        Me.Dock = System.Windows.Forms.DockStyle.Fill

        RaiseEvent evtLoadLookupControls()
    End Sub

    ''' <summary>
    ''' With no Return statement this yields False unless a subclass overrides it.
    ''' </summary>
    Public Overridable Function LoadSettings() As Boolean Implements ISettingsUI.LoadSettings
    End Function

    Public Overridable Function SaveSettings() As Boolean Implements ISettingsUI.SaveSettings
    End Function

    Public Overridable ReadOnly Property SettingImage() As System.Drawing.Image Implements ISettingsUI.SettingImage
        Get
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property SettingsName() As String Implements ISettingsUI.SettingsName
        Get
            Return "Settings Name Not Set"
        End Get
    End Property

    Public Overridable Function ValidateSettings(showWarnings As Boolean) As Boolean Implements ISettingsUI.ValidateSettings

    End Function

    Public Overridable Sub AfterSaveSettings() Implements ISettingsUI.AfterSaveSettings
    End Sub
End Class
