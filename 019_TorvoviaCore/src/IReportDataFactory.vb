''' <summary>
''' Exposes calls into shared initialisation and dynamic filter-parameter handlers, with a matching
''' callback delegate signature.
''' </summary>
Public Interface IReportDataFactory
    Delegate Sub SetDynamicFilterParameterValueCallback(sender As FilterArguments, e As SetDynamicFilterParameterValueArgs)

    Sub CallSharedInitHandler()
    Sub CallSharedSetDynamicFilterParameterValue(sender As FilterArguments, e As SetDynamicFilterParameterValueArgs)

End Interface
