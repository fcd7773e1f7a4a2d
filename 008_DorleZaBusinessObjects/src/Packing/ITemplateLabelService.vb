''' <summary>
''' A service to cache the most widely used templates, in a non cache-expiring manner, for the long running packing process 
''' </summary>

Namespace Packing

    ''' <summary>
    ''' Cached layouts never expire, so an edited template can stay stale in a long-running packing
    ''' process.
    ''' </summary>
    Public Interface ITemplateLabelService

        ''' <summary>
        ''' Gets a template layout and caches it if not already cached.
        ''' </summary>
        ''' <param name="fixedLabelTemplateId">Template Id</param>
        ''' <returns>Label Template Layout</returns>
        Function GetTemplateLayoutByteFromCache(fixedLabelTemplateId As Integer) As Byte()

    End Interface
End Namespace
