''' <summary>
''' Plan label colours. None is zero, so an unset PlanLabel value is None.
''' </summary>
Public Enum PlanLabel
    None = 0
    Red = 1
    Yellow = 2
    Green = 3
End Enum
