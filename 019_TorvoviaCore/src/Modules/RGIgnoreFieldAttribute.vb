Namespace Modules
    ''' <summary>
    ''' Marks a property that the generic (WelteLix) field handling leaves alone.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class RGIgnoreFieldAttribute
        Inherits Attribute
    End Class
End Namespace
