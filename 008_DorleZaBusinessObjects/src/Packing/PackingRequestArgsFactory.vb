Namespace Packing
    ''' <summary>
    ''' Builds packing request arguments; PackingRequestTypeIndex names the kind of request they carry.
    ''' </summary>
    Public Class PackingRequestArgsFactory

        Public Enum PackingRequestTypeIndex
            None = 0
        End Enum

    End Class
End Namespace
