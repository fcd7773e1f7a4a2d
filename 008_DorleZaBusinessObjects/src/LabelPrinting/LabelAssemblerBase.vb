Namespace LabelPrinting
Public MustInherit Class LabelAssemblerBase

    ''' <summary>
    ''' Puts each tag's value into the template in place of the tag, longest tag first, so that a
    ''' tag that begins another (BINNUMBER, BINNUMBERHR) does not cut the longer one short. Every
    ''' comms method fills the template this way.
    ''' </summary>
    Public Shared Function ReplaceTemplateTokensByCommsMethod(ByVal template As String, ByVal commsMethod As String, ByVal labelData As Dictionary(Of String, String)) As String
        For Each tag As String In labelData.Keys.OrderByDescending(Function(key) key.Length)
            template = template.Replace(tag, labelData(tag))
        Next
        Return template
    End Function

End Class
End Namespace
