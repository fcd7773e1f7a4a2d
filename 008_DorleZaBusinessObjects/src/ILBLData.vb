''' <summary>
''' Print job data that reports its structure kind (EvdaNia, TCP/IP or Windows driver), a grader ID
''' and a settable list of item strings.
''' </summary>
Public Interface ILBLData

    Enum LblDataStructure
        EVDANIA
        TCPIP
        WINDOWSDRIVER
    End Enum

    ReadOnly Property DataStructure As LblDataStructure

    ReadOnly Property GraderID As Integer

    Property ItemData As List(Of String)

End Interface
