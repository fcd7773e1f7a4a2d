Namespace Packing
    ''' <summary>
    ''' Chooses which printing service prints each label template. HasTemplateMapping checks a
    ''' single template type, and ValidateMappingsAndPrinters checks a whole set of template IDs
    ''' when templates or mappings are set up.
    ''' </summary>
    Public Interface IPrintingServiceSelector

        ''' <summary>
        ''' Loop through the mapped printers and attempt to print a batch of labels.
        ''' </summary>
        ''' <param name="sysArgs">Required for the User session to get the output file path and Pc ID for raw data printing.</param>
        ''' <param name="args">Printing arguments.</param>
        Sub PrintBatchLabels(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal args As PackingRequestArgs)

        ''' <summary>
        ''' Find out if a template has a mapping.
        ''' </summary>
        Function HasTemplateMapping(templateTypeId As Integer) As Boolean

        ''' <summary>
        ''' Used when adding new label templates or changing mappings to ensure that the templates have correctly setup mappings and printers.
        ''' </summary>
        Function ValidateMappingsAndPrinters(templateIDs As IList(Of Integer)) As Torvovia.Interfaces.IMethodResult

    End Interface
End Namespace
