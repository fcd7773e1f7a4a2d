Imports System.ComponentModel
''' <summary>
''' This Class is used to add a Drop Down list to the Table Name in the Property Editor of the rsBtnLookUp
''' It displays all available Lists as defined in the RsLookupSettings table and last cached by the Torvovia Application
''' </summary>
''' <remarks></remarks>
Public Class TableNameTypeConverter
    Inherits StringConverter

    ''' <summary>
    ''' Returning True makes the property grid show a drop-down, filled by GetStandardValues.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
        ' Only an RsBtnLookUp supplies its Tables list. For any other component Nothing is
        ' returned, so no drop-down values are offered.
        If TypeOf context.Instance Is RsBtnLookUp Then
            Return New StandardValuesCollection(CType(context.Instance, RsBtnLookUp).Tables)
        Else
            Return Nothing
        End If
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        'Set to true to disallow edit text
        Return True
    End Function

End Class
