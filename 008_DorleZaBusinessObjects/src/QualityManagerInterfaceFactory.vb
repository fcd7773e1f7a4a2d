' Picks the quality manager implementation from the application registry settings: the fresh
' platform API client when UseFreshPlatformQuality is set, otherwise the one built from a
' connection string.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces

Public Class QualityManagerInterfaceFactory
	Public Shared Function GetQualityManagerInterface(ByVal sysargs As ISystemArguments) As IQualityManagerInterface
		Dim AppReg = Registry.AppReg(sysargs)
		If AppReg.UseFreshPlatformQuality Then
			Return New QualityManagerInterfaceFreshPlatform(sysargs, AppReg.FreshPlatformApiUrl)
		Else
			Return New QualityManagerInterface(AppReg.QualityManagerConnectionString)
		End If

	End Function
End Class
