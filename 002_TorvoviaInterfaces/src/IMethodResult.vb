Public Interface IMethodResult


  Enum MethodResultStatus
    ''' <summary>
    ''' None is 0, so a result that is never assigned reads as None.
    ''' </summary>
    None
    Success
    RecordNotFound
    ValidationFailed
    ReOpenRequired
    DeleteFailed
    ''' <summary>
    ''' Exception is pinned to 10, leaving 6 to 9 unused, so stored and compared numbers stay stable
    ''' if members are added.
    ''' </summary>
    Exception = 10
  End Enum

  Property Result() As MethodResultStatus
  Property ErrorMessage() As String
  Property WarningMessage() As String

  ''' <summary>
  ''' Assigned if and only if Result = MethodResultStatus.Exception
  ''' </summary>
  Property Exception() As Exception

  Property ValidationErrors() As List(Of IValidateRecordResult)

  Property SuccessMessage() As String

  ReadOnly Property IsSuccessful As Boolean

  ReadOnly Property IsNone As Boolean

  Sub [Throw]()

  Sub ThrowIfError()
  Sub ThrowIfError(ByVal messageFormat As String, ByVal ParamArray args() As String)

  Function ToValidationString(Optional delim As String = vbNewLine) As String

  Function ToString() As String

End Interface
