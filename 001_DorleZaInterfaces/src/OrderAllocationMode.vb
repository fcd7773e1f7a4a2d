''' <summary>
''' Values start at 1, so an unset field (0) matches neither member.
''' </summary>
Public Enum OrderAllocationMode
    Despatch = 1
    Allocation = 2
End Enum
