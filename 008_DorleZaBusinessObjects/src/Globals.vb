''' <summary>
''' Creates one shared PalletPacksCache on the first read and returns that same instance afterwards.
''' </summary>
Public Module Globals

	Private _gPalletPacksCache As PalletPacksCache
	Public ReadOnly Property PalletPacksCache() As PalletPacksCache
		Get
			If _gPalletPacksCache Is Nothing Then
				_gPalletPacksCache = New PalletPacksCache()
			End If
			Return _gPalletPacksCache
		End Get
	End Property
End Module
