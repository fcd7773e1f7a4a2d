Public Class FieldNameTypeConverter

    Inherits System.ComponentModel.StringConverter


    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        'Return true for using a dropdown list
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        'If the context instance is of RsBtnLookUp then 
        'return the tablefields prop. which serves as
        'the dropdown list
        If TypeOf context.Instance Is RsBtnLookUp Then
            ' The dropdown lists the TableFields of the RsBtnLookUp being edited.
            Return New System.ComponentModel.TypeConverter.StandardValuesCollection(CType(context.Instance, RsBtnLookUp).TableFields)
        Else
            ' Any other edited object gets no list.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Exclusive, so only the listed field names can be picked, not typed freely.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function


End Class
