Imports DevExpress.Utils.Svg
Public Interface IStartupLoadingScreen


	''' <summary>
	''' Open the form in ASYNC with settings already loaded by default
	''' </summary>
	''' <remarks>The Loading Screen should be set to start in CentreScreen </remarks>
	Sub OpenForm()

	''' <summary>
	''' Close the form
	''' </summary>
	Sub CloseForm()

	''' <summary>
	''' Update the LOADING screen with a fresh WORDING (main) and Progress Percentage
	''' Bar (%)
	''' </summary>
	''' <param name="message">String Wording - Use a Blank String if you do not
	''' need to change this</param>
	''' <param name="percent">Percentage (0%-100%)</param>
	Sub SetProgress(message As String, percent As Decimal)

	''' <summary>
	''' Set the LOGO image
	''' </summary>
	''' <param name="image"></param>
	Sub SetLogo(image As SvgImage)

End Interface
