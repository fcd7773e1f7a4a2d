''' <summary>
''' The application setting GSTMode; eNoGST is 0, as GSTModeHelper.GSTMode.None.
''' </summary>
Public Enum EnumGSTMode
    eNoGST = 0
End Enum
