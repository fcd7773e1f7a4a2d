' Message ids whose Description attributes carry their display text; the single value is 1.
Imports System.ComponentModel

Public Enum TorvoviaWinUIMessages
	<Description("Original Form Settings Restored")>
	OriginalFormSettingsRestored = 1
End Enum
