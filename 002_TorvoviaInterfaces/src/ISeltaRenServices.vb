''' <summary>
''' Groups the system, dashboard and mail service contracts as read-only properties.
''' </summary>
Public Interface ISeltaRenServices

    ReadOnly Property System() As IRadServicesSystem
    ReadOnly Property Dashboard() As ITorvoviaDashboardService
    ReadOnly Property Mail() As ITorvoviaMailService

End Interface
