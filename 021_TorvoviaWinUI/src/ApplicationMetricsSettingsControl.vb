' Settings page for application metrics. Three properties wrap a checkbox and two editors, so the
' controls themselves hold the values. LoadSettings copies the matching AppRegistry fields into
' the controls, and SaveSettings copies them back; nothing is cached between the two calls.
' ValidateSettings accepts everything, so whatever the editors hold is saved.
Option Explicit On 
Option Infer Off
Option Strict On

Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms

Public Class ApplicationMetricsSettingsControl
    Inherits BaseSettingsControl

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Returns a new page bound to the given system arguments, not this instance.
    ''' </summary>
    Public Overrides Function CreateInstance(ByVal sysArgs As ISystemArguments) As ISettingsUI
        Return New ApplicationMetricsSettingsControl(sysArgs)
    End Function


    Public Overrides ReadOnly Property SettingsName As String
        Get
            Return "Metrics"
        End Get
    End Property

    ''' <summary>
    ''' Both constructors call InitializeComponent, so the controls exist before any property below
    ''' is read or set.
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
    ''' Empty handler: this page has no lookup lists to fill.
    ''' </summary>
    Private Sub ApplicationMetricsSettingsControl_evtLoadLookupControls() Handles MyBase.evtLoadLookupControls
    End Sub

#Region " Settings Properties "

    Public Property AppMetricsEnabled As Boolean
        Get
            Return Me.ChkMetricsEnabled.Checked
        End Get
        Set(value As Boolean)
            Me.ChkMetricsEnabled.Checked = value
        End Set
    End Property

    Public Property WriteToDbAfterNRecordings As Integer
        Get
            ' EditValue is an Object converted with CInt, so a fractional value rounds to even,
            ' e.g. 2.5 becomes 2 and 3.5 becomes 4.
            Return CInt(Me.TbcWriteToDbAfterNRecordings.EditValue)
        End Get
        Set(value As Integer)
            Me.TbcWriteToDbAfterNRecordings.EditValue = value
        End Set
    End Property

    Public Property KeepRecordingForNDays As Integer
        Get
            Return CInt(Me.TbcKeepRecordingForNDays.EditValue)
        End Get
        Set(value As Integer)
            Me.TbcKeepRecordingForNDays.EditValue = value
        End Set
    End Property


#End Region

    ''' <summary>
    ''' Pushes the three stored values into the controls through the properties above and always
    ''' returns True.
    ''' </summary>
    Public Overrides Function LoadSettings() As Boolean

        With AppRegistry
            Me.AppMetricsEnabled = .AppMetricsEnabled
            Me.WriteToDbAfterNRecordings = .WriteToDbAfterNRecordings
            Me.KeepRecordingForNDays = .KeepRecordingForNDays
        End With
        Return True
    End Function

    ''' <summary>
    ''' Writes the current control values back, after the CInt conversion in the getters, and always
    ''' returns True.
    ''' </summary>
    Public Overrides Function SaveSettings() As Boolean

        With AppRegistry
            .AppMetricsEnabled = Me.AppMetricsEnabled
            .WriteToDbAfterNRecordings = Me.WriteToDbAfterNRecordings
            .KeepRecordingForNDays = Me.KeepRecordingForNDays
        End With
        Return True
    End Function

    ''' <summary>
    ''' Accepts every input whatever showWarnings is, so no range check guards the two counts before
    ''' saving.
    ''' </summary>
    Public Overrides Function ValidateSettings(showWarnings As Boolean) As Boolean
        Return True
    End Function

End Class
