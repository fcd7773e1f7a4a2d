Imports Torvovia.Interfaces

''' <summary>
''' Expected order is LoadSettings, then ValidateSettings, then SaveSettings, then
''' AfterSaveSettings straight after a save.
''' </summary>
Public Interface ISettingsUI

	''' <summary>
	''' Loads SETTING data into this Settings Object
	''' </summary>
	''' <returns>TRUE if loaded without error, FALSE if loading was stopped due to 
	''' an error</returns>
	Function LoadSettings() As Boolean

	Sub Init(controlContainer As Control)

	''' <summary>
	''' Should be CALLED immediately after SaveSettings. Can be overridden for any
	''' POST SAVE actions
	''' </summary>
	Sub AfterSaveSettings()

	''' <summary>
	''' Validates the SETTINGS for errors
	''' </summary>
	''' <returns>TRUE if SETTINGS are OK, otherwise FALSE</returns>
	''' <param name="showWarnings">TRUE if MESSAGE BOXES can be used and POPUP
	''' to show INVALID SETTINGS.</param>
	''' <remarks>If ShowWarnings = FALSE, then any actions taken on the GUI
	''' should be done "quietly" and without interruption if possible</remarks>
	Function ValidateSettings(showWarnings As Boolean) As Boolean
	''' <summary>
	''' Returns False on failure. AfterSaveSettings is meant to follow right after this call.
	''' </summary>
	Function SaveSettings() As Boolean
	ReadOnly Property SettingsName As String
	ReadOnly Property SettingImage As Image
	''' <summary>
	''' Returns a new page bound to sysArgs, so one instance can act as a factory for the
	''' others.
	''' </summary>
	Function CreateInstance(sysArgs As ISystemArguments) As ISettingsUI
	''' <summary>
	''' If true, DON NOT DISPLAY this options page
	''' </summary>
	ReadOnly Property Hidden As Boolean
End Interface
