Public Interface IValidateRecordResult

    '------------------------------------------------------------------------------
    ' These members form part of the standard packaged data returned by the
    ' IDataObject.ValidateRecord during its processing. This is the interface
    ' used to package the data.
    '   The function ValidateRecordResultsToString exists in the interface
    ' such that the concrete class can alter the display of the class.
    '------------------------------------------------------------------------------

    Property FieldName() As String
    ''' <summary>
    ''' ValidateRecordResultsToString is an instance member that formats a whole list, so the
    ''' output follows the concrete type of the item it is called on.
    ''' </summary>
    Property ErrorMessage() As String
    Function ValidateRecordResultsToString(ByVal errors As List(Of IValidateRecordResult)) As String

End Interface
