''' <summary>
''' Field values that replace those of the label data when a label is printed.
''' </summary>
Public Interface ILabelPrintOverrideValues

    Property FieldValues As Dictionary(Of String, Object)
    ReadOnly Property SupportedFields As Dictionary(Of String, Type)

    Function GetOverrideFieldValue(fieldName As String) As Object

    Function CreateOverrideSqlString() As String

End Interface
