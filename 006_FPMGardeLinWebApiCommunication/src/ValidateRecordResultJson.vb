''' <summary>
''' This json class contains information about a business object field that is to be validated
''' </summary>
Public Class ValidateRecordResultJson
    ''' <summary>
    ''' Each result pairs one field name with its error message.
    ''' </summary>
    Public FieldName As String
    Public ErrorMessage As String
End Class
