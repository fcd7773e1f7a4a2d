' Produces the printable text for one label by taking its template layout either from the template
' service's byte cache or from the label's own definition. It then substitutes the label's data
' into the template tokens through LabelAssemblerBase, using comms method "1".
Imports DorleZa.BusinessObjects.Packing
Imports Torvovia.Interfaces
Namespace LabelPrinting
Public Class JwePrintingServiceCommon

    Public Shared Function GetFilledLabelTemplate(ByVal sysArgs As ISystemArguments, ByVal label As ILabelData, ByVal printingStationAreaCache As IPrintingStationAreaCacheLookupService.PrintingStationAreaCacheItem, ByVal printJobData As ILBLData, ByVal templateService As ITemplateLabelService) As String
        Dim labelContent As String = ""
        If label.PrintFromByte Then
            ' Get the cached labelContent for the template.
            Dim rawFileBytes As Byte() = templateService.GetTemplateLayoutByteFromCache(label.TemplateID)
            ' A missing cached layout stops the print with an exception instead of sending an
            ' unfilled template.
            If rawFileBytes Is Nothing Then
                Throw New Exception("Error printing label, template label definition not found for requested label")
            End If
            ' Cached bytes are decoded with the DataMax printer's text encoding before the tokens
            ' are replaced.
            labelContent = LabelAssemblerBase.ReplaceTemplateTokensByCommsMethod(DataMaxPrinter.GetTextEncoding.GetString(rawFileBytes), "1", label.LabelData)
        Else
            labelContent = LabelAssemblerBase.ReplaceTemplateTokensByCommsMethod(label.LabelDefinition, "1", label.LabelData)

        End If

        Return labelContent
    End Function

End Class
End Namespace
