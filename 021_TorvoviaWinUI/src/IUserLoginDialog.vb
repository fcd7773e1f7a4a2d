Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Login dialog contract. Init also shows the dialog, and OpenForm and CloseForm let the form
''' be shown and closed separately, such as in tests.
''' </summary>
Public Interface IUserLoginDialog
	Property RememberPasswordVisible As Boolean
	''' <summary>
	''' Ok is writable and UserId is read-only. Callers should check Ok before trusting UserId.
	''' </summary>
	Property Ok As Boolean
	ReadOnly Property UserId As Integer
	Property UserPreLoginSettings As UserPreLoginSettings
	''' <summary>
	''' Init and SHOW the dialog
	''' </summary>
	''' <param name="MyApp">Running Application</param>
	''' <param name="startUpArgs">StartUpArguments</param>
	Sub Init(MyApp As ISeltaRenApplication, startUpArgs As StartUpArguments)

	''' <summary>
	''' Show the form (if needed)
	''' </summary>
	''' <remarks>Will allow external testing of the UI</remarks>
	Sub OpenForm()

	''' <summary>
	''' Close the form (if needed)
	''' </summary>
	Sub CloseForm()

End Interface
