''' <summary>
''' Four options that default to the values 0 through 3 in declaration order.
''' </summary>
Public Enum GridLayoutPeserveOption
    Off
    SaveToAppUserRegistry
    SaveToFile
    Custom
End Enum
