' Builds one summary label for a packing request and appends it to args.Labels. Each summary row
' becomes one field-joined line, the lines are joined into SUMMARY_DATA, and the pallet number and
' print time fill the other tags. The printer type then decides which template property becomes
' the label definition.
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects.Packing

''' <summary>
''' Builds the pallet card summary label: one line per supplier, packrun and product size on the
''' pallet (PalletCardLabelDefinition.GetPalletSummaryData), all in the single SUMMARY_DATA tag,
''' separated as in GrowerSummaryLabelDefinition.
''' </summary>
Public Class PalletCardSummaryDefinition

    Public Class Tags
        Public Const PALLET_NUMBER = "PALLET_NUMBER"
        Public Const PRINTED_DATETIME = "PRINTED_DATETIME"
        Public Const SUMMARY_DATA = "SUMMARY_DATA"
    End Class

    Public Shared Function FillLabelData(ByVal args As PackingRequestArgs, ByVal sysArgs As ISystemArguments, ByVal labelTemplate As FixedLabelTemplate) As IMethodResult

        Dim summaryLabel As New LabelData(labelTemplate.ID)
        Dim summaryLines As New List(Of String)
        For Each dr As DataRow In LabelPrinting.PalletCardLabelDefinition.GetPalletSummaryData(sysArgs, args).Rows
            ' Fields keep this order: supplier, packrun, size, pack count.
            summaryLines.Add(String.Join(GrowerSummaryLabelDefinition.GROWER_DATA_FIELD_SEPARATOR, dr("SupplierCode"), dr("PackrunCode"), dr("ProductSizeCode"), dr("PackCount")))
        Next

        With summaryLabel.LabelData
            .Add(Tags.PALLET_NUMBER, args.Cache.PalletNumber)
            ' Uses the current culture's short date and time formats, joined by " @ ".
            .Add(Tags.PRINTED_DATETIME, Now().ToShortDateString & " @ " & Now().ToShortTimeString)
            .Add(Tags.SUMMARY_DATA, String.Join(GrowerSummaryLabelDefinition.GROWER_DATA_SEPARATOR, summaryLines))
        End With

        ' Any other printer type throws before the label is added, so the caller gets an exception
        ' rather than a failed result.
        Select Case args.PrinterType
            Case PrinterType.PrinterTypeIndex.TcpIp
                summaryLabel.LabelDefinition = labelTemplate.TemplateLayout
            Case PrinterType.PrinterTypeIndex.EvdaNia
                summaryLabel.LabelDefinition = labelTemplate.EvdaniaLabelId
            Case Else
                Throw New Exception("Printer type not supported")
        End Select

        args.Labels.Add(summaryLabel)
        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Succeeded)

    End Function

End Class
