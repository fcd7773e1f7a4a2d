Namespace Packing
    ''' <summary>
    ''' Each implementation drives one printer type. PrintBatchLabels and ValidatePrinter are only
    ''' called for a P&amp;WC instance. PrintOnlineLabels serves online printing stations and takes
    ''' its printer details from the station area cache item, not from LabelPrinterSettings. The bin
    ''' and pallet card methods address the printer by an EvdaNia printer number, while
    ''' PrintMultiGrowerNSSBinCards takes a printer job ID and no system arguments. Call Shutdown
    ''' when the service is done so the printer connection is closed.
    ''' </summary>
    Public Interface IPrintingService

        ''' <summary> The service identifier. </summary>
        ''' <remarks> MUST MATCH entries in LabelPrinterTypes table. </remarks>
        Enum PrintingServiceID
            ''' <summary>
            ''' NONE is 0, so an unset field of this type reads as NONE.
            ''' </summary>
            <ComponentModel.Description("None")> NONE = 0
            ''' <summary>
            ''' These numbers are LabelPrinterTypes codes, not a running sequence, so renumbering
            ''' members or closing the gaps breaks the match with stored rows.
            ''' </summary>
            <ComponentModel.Description("EvdaNia")> EVDANIA = 3       ' only have one LabelPrinterType with these codes so defining here
            <ComponentModel.Description("Windows Printer")> DRIVER = 8
            ''' <summary>
            ''' Only the numeric value has to match the table. The Description text is separate.
            ''' </summary>
            <ComponentModel.Description("Datamax")> DATAMAX_TEMPLATE = 9
        End Enum

        ''' <summary>
        ''' Identifies which printer type this implementation drives.
        ''' </summary>
        ReadOnly Property ID As PrintingServiceID

        ''' <summary>
        ''' Print a batch of labels. Only called for a P&WC instance.
        ''' </summary>
        ''' <param name="sysArgs">Required for the User session to get the output file path and Pc ID for raw data printing.</param>
        ''' <param name="labels">Labels to print.</param>
        ''' <param name="labelPrinterSettings">The object contains printer ID and printer name. </param>
        Sub PrintBatchLabels(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments,
                             ByVal labels As List(Of ILabelData),
                             ByVal labelPrinterSettings As LabelPrinting.LabelPrinterSettings)

        ''' <summary>
        ''' For each label template printed from an online printing station.
        ''' </summary>
        ''' <param name="sysArgs">Required for the User session to get the output file path and Pc ID for raw data printing.</param>
        ''' <param name="labels">lables to print.</param>
        ''' <param name="printingStationAreaCache">StationArea cache item containing all printer detail required.</param>
        ''' <param name="printJobData">Printing data specific to the printer function. </param>
        Sub PrintOnlineLabels(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments,
                              ByVal labels As List(Of ILabelData),
                              ByVal printingStationAreaCache As IPrintingStationAreaCacheLookupService.PrintingStationAreaCacheItem,
                              ByVal printJobData As ILBLData)

        ''' <summary>
        ''' Validate printer by attempting to print a blank label. Only called for P&WC instance.
        ''' </summary>
        Function ValidatePrinter(ByVal printJobSettingsXml As String) As Torvovia.Interfaces.IMethodResult

        ''' <summary>
        ''' Print bincards
        ''' </summary>
        Sub PrintBinCards(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments,
                          ByVal startTemplate As DorleZa.Interfaces.Enumerators.FixedLabelTemplateIndex,
                          ByVal binCardTemplate As DorleZa.Interfaces.Enumerators.FixedLabelTemplateIndex,
                          ByVal endTemplate As DorleZa.Interfaces.Enumerators.FixedLabelTemplateIndex,
                          ByVal binData As DataTable,
                          ByVal evdaniaPrinterNumber As Integer)

        ''' <summary>
        '''  Prints NSS Bin cards for the Multiple Grower's
        ''' </summary>
        Sub PrintMultiGrowerNSSBinCards(ByVal labelTemplateID As DorleZa.Interfaces.Enumerators.FixedLabelTemplateIndex,
                                        ByVal binNumbers As List(Of String),
                                        ByVal nssLabelTypeName As String,
                                        ByVal productionFacility As String,
                                        ByVal varietyCode As String,
                                        ByVal printerJobID As Integer)


        ''' <summary>
        ''' Prints batch pallet name cards
        ''' </summary>
        Sub PrintPalletCard(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments,
                            ByVal palletCardTemplate As FixedLabelTemplate,
                            ByVal palletCardData As DataTable,
                            ByVal evdaniaPrinterNumber As Integer)

        ''' <summary>
        ''' Tell the printing service to close its connection with the printer and tidy up
        ''' </summary>
        Sub Shutdown()


    End Interface
End Namespace
