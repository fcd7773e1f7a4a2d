Public Class FtpSettingsControl

    Public Overrides Function CreateInstance(sysArgs As Interfaces.ISystemArguments) As ISettingsUI
        Return New FtpSettingsControl(sysArgs)
    End Function

    Public Overrides ReadOnly Property SettingsName As String
        Get
            Return "FTP"
        End Get
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(sysArgs As Interfaces.ISystemArguments)
        MyBase.New(sysArgs)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property RemoveLogItemsOlderThanNDays As Integer
        Get
            ' Reads the slider, whose designer range is 0 to 500 days and whose starting value is
            ' 90.
            Return CInt(TbcRemoveLogItemsOlderThanNDays.EditValue)
        End Get
        Set(value As Integer)
            TbcRemoveLogItemsOlderThanNDays.EditValue = value
        End Set
    End Property

    Public Overrides Function LoadSettings() As Boolean
        With AppRegistry
            ' Replaces the designer's starting value of 90 with the stored setting, so the slider
            ' shows what was last saved.
            RemoveLogItemsOlderThanNDays = .RemoveFtpLogItemsOlderThanNDays
        End With
        Return True
    End Function

    Public Overrides Function SaveSettings() As Boolean
        ' Stores whatever the slider holds; ValidateSettings never rejects a value.
        AppRegistry.RemoveFtpLogItemsOlderThanNDays = RemoveLogItemsOlderThanNDays
        Return True
    End Function

    Public Overrides Function ValidateSettings(showWarnings As Boolean) As Boolean
        Return True
    End Function

End Class
