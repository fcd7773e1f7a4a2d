' Carries an operation's outcome: a status, success, warning and error messages, an optional
' exception and a list of validation errors. MethodResult(Of T) adds a returned value.
' Constructors set the status and derive ErrorMessage from their inputs. The Exception setter also
' rewrites ErrorMessage and the status, so the order of assignments decides the final message.
' ThrowIfError raises MethodResultException for every status other than NONE and SUCCESS.
Imports Torvovia.Interfaces

Public Class MethodResult
  Implements Interfaces.IMethodResult

  Public Sub New()
  End Sub

  Sub New(ByVal eStatus As IMethodResult.MethodResultStatus)
    Me.Result = eStatus
    ' Only ErrorRecentlyUpdated gets a default message; every other status keeps the empty
    ' ErrorMessage.
    Select Case eStatus
      Case Interfaces.IMethodResult.MethodResultStatus.ErrorRecentlyUpdated
        Me.ErrorMessage = "Record has been updated by another user." & vbcrlf & "Please re-open your record and re-enter your changes."
    End Select
  End Sub

  Sub New(ByVal eStatus As IMethodResult.MethodResultStatus, ByVal errorMessage As String)
    Me.Result = eStatus
    Me.ErrorMessage = errorMessage
  End Sub

  Sub New(ByVal validationErrors As List(Of IValidateRecordResult))
    ' One exact match on the concurrency text marks the whole result ErrorRecentlyUpdated,
    ' otherwise ErrorValidation. The list must not be Nothing here, because For Each reads it
    ' directly.
    For Each ve In validationErrors
      If ve.ErrorMessage = "This record has been modified by another user." Then
        ConstructWithValidationErrors(Interfaces.IMethodResult.MethodResultStatus.ErrorRecentlyUpdated, validationErrors)
        Return
      End If
    Next
    ConstructWithValidationErrors(Interfaces.IMethodResult.MethodResultStatus.ErrorValidation, validationErrors)
  End Sub

  Sub New(ByVal eStatus As IMethodResult.MethodResultStatus, ByVal validationErrors As List(Of IValidateRecordResult))
    ConstructWithValidationErrors(eStatus, validationErrors)
  End Sub

  Private Sub ConstructWithValidationErrors(ByVal eStatus As IMethodResult.MethodResultStatus, ByVal validationErrors As List(Of IValidateRecordResult))
    Me.Result = eStatus
    Me.ValidationErrors = validationErrors
    ' A Nothing list leaves ErrorMessage as "". An empty list gives a fixed notice. A non-empty
    ' list is formatted into one message by ValidateRecordResultsToString.
    If validationErrors IsNot Nothing Then
      If validationErrors.Count > 0 Then
        Me.ErrorMessage = New ValidateRecordResult().ValidateRecordResultsToString(validationErrors)
      Else
        Me.ErrorMessage = "Validation Failed, no items in validation list to display."
      End If
    End If
  End Sub

  ''' <summary>
  ''' Unlike the two-argument list constructor, the message is taken as given and not built from the
  ''' list.
  ''' </summary>
  Sub New(ByVal eStatus As IMethodResult.MethodResultStatus, ByVal errorMessage As String, ByVal validationErrors As List(Of IValidateRecordResult))
    Me.Result = eStatus
    Me.ErrorMessage = errorMessage
    Me.ValidationErrors = validationErrors
  End Sub

  Sub New(ByVal ex As Exception)
    Me.Result = IMethodResult.MethodResultStatus.ErrorApp
    Me.Exception = ex
    ' This runs after the Exception setter wrote ex.ToString, so the final message is the shorter
    ' ex.Message.
    Me.ErrorMessage = ex.Message
  End Sub

  Sub New(ByVal errorMessage As String, ex As Exception)
    Me.Result = IMethodResult.MethodResultStatus.ErrorApp
    Me.Exception = ex
    ' Overrides the ToString text the Exception setter stored, so the caller's message wins.
    Me.ErrorMessage = errorMessage
  End Sub

#Region "IMethodResult"
  ''' <summary>
  ''' NONE is the default, and both IsNone and ThrowIfError treat it as not an error.
  ''' </summary>
  Private mResult As IMethodResult.MethodResultStatus = IMethodResult.MethodResultStatus.NONE
  Public Property Result As IMethodResult.MethodResultStatus Implements IMethodResult.Result
    Get
      Return Me.mResult
    End Get
    Set(value As IMethodResult.MethodResultStatus)
      Me.mResult = value
    End Set
  End Property

  Public Property WarningMessage As String = "" Implements IMethodResult.WarningMessage

  Public Property ErrorMessage As String = "" Implements IMethodResult.ErrorMessage

  Public Property Exception As Exception Implements IMethodResult.Exception
    Get
      Return _Exception
    End Get
    Set(value As Exception)
      _Exception = value
      ' A non-Nothing exception forces ErrorApp and replaces ErrorMessage with the full exception
      ' text. Assigning Nothing only clears the field and leaves status and message as they were.
      If value IsNot Nothing Then
        Me.ErrorMessage = Me.Exception.ToString
        Me.Result = IMethodResult.MethodResultStatus.ErrorApp
      End If
    End Set
  End Property

  Private mValidationErrors As List(Of IValidateRecordResult)
  Public Property ValidationErrors As List(Of IValidateRecordResult) Implements IMethodResult.ValidationErrors
    Get
      ' Created lazily, so the getter never returns Nothing even after the setter stores Nothing.
      If Me.mValidationErrors Is Nothing Then
        Me.mValidationErrors = New List(Of IValidateRecordResult)
      End If
      Return Me.mValidationErrors
    End Get
    Set(value As List(Of IValidateRecordResult))
      Me.mValidationErrors = value
    End Set
  End Property

  Public Property SuccessMessage As String Implements IMethodResult.SuccessMessage

  Public ReadOnly Property IsSuccessful As Boolean Implements IMethodResult.IsSuccessful
    Get
      Return Me.Result = IMethodResult.MethodResultStatus.SUCCESS
    End Get
  End Property

  Public ReadOnly Property IsNone As Boolean Implements IMethodResult.IsNone
    Get
      Return Me.Result = IMethodResult.MethodResultStatus.NONE
    End Get
  End Property

  Public Overrides Function ToString() As String Implements IMethodResult.ToString
    ' For NONE or SUCCESS, SuccessMessage is preferred, then WarningMessage. If neither is set,
    ' control falls through to ErrorMessage. For example, SUCCESS with no messages yields "SUCCESS
    ' : " followed by the usually empty ErrorMessage.
    Select Case Me.Result
      Case IMethodResult.MethodResultStatus.NONE, IMethodResult.MethodResultStatus.SUCCESS
        If Not String.IsNullOrEmpty(Me.SuccessMessage) Then
          Return $"{Me.Result.ToString} : {Me.SuccessMessage}"
        ElseIf Not String.IsNullOrEmpty(Me.WarningMessage) Then
          Return $"{Me.Result.ToString} : {Me.WarningMessage}"
        End If

      Case Else
    End Select
    Return $"{Me.Result.ToString} : {Me.ErrorMessage}"
  End Function

  Public Sub [Throw]() Implements IMethodResult.Throw
    Throw New MethodResultException(Me)
  End Sub

  Public Sub ThrowIfError() Implements IMethodResult.ThrowIfError
    If Me.IsSuccessful = False AndAlso Me.IsNone = False Then
      Me.Throw()
    End If
  End Sub

  Public Sub ThrowIfError(messageFormat As String, ParamArray args() As String) Implements IMethodResult.ThrowIfError
    If Me.IsSuccessful = False AndAlso Me.IsNone = False Then
      ' An empty format keeps the existing ErrorMessage. Formatting happens only when args are
      ' given, so braces in a plain message are left alone. For example, ("Save of {0} failed",
      ' "Order") gives "Save of Order failed".
      If Not String.IsNullOrEmpty(messageFormat) Then
        If args.Count > 0 Then
          messageFormat = String.Format(messageFormat, args)
        End If
        Me.ErrorMessage = messageFormat
      End If
      Me.Throw()
    End If
  End Sub

  ''' <summary>
  ''' Sets the error message from messageFormat and args, as ThrowIfError does, and returns this result.
  ''' </summary>
  Public Function WithFormat(messageFormat As String, ParamArray args() As Object) As IMethodResult Implements IMethodResult.WithFormat
    ' Runs whatever the status is, and with no args it assigns messageFormat as is, even when it
    ' is empty.
    Me.ErrorMessage = If(args.Length > 0, String.Format(messageFormat, args), messageFormat)
    Return Me
  End Function

  Public Function ToValidationString(Optional delim As String = vbCrLf) As String Implements IMethodResult.ToValidationString
    ' An empty list yields "", because the getter supplies an empty list rather than Nothing.
    Return Join(Me.ValidationErrors.Select(Function(ve) ve.ErrorMessage).ToArray, delim)
  End Function

  ''' <summary>
  ''' A shallow copy: the copy shares the validation error list and the exception.
  ''' </summary>
  Public Function Clone() As MethodResult
    Return DirectCast(Me.MemberwiseClone(), MethodResult)
  End Function

#End Region

#Region "Member Data"
  Private _Exception As Exception
#End Region

End Class

Public Class MethodResult(Of T)
  Inherits MethodResult

  ''' <summary>
  ''' For a non-nullable value type T, Data is never Nothing, so HasData is True even when Data
  ''' holds the default value.
  ''' </summary>
  Public ReadOnly Property HasData As Boolean
    Get
      Return Me.Data IsNot Nothing
    End Get
  End Property

  Public Property Data As T

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal eStatus As IMethodResult.MethodResultStatus)
    MyBase.New(eStatus)
  End Sub

  Public Sub New(ByVal eStatus As IMethodResult.MethodResultStatus, ByVal errorMessage As String)
    MyBase.New(eStatus, errorMessage)
  End Sub

  Public Sub New(ByVal validationErrors As List(Of IValidateRecordResult))
    MyBase.New(validationErrors)
  End Sub

  Public Sub New(ByVal eStatus As IMethodResult.MethodResultStatus, ByVal validationErrors As List(Of IValidateRecordResult))
    MyBase.New(eStatus, validationErrors)
  End Sub

  Public Sub New(ByVal eStatus As IMethodResult.MethodResultStatus, ByVal errorMessage As String, ByVal validationErrors As List(Of IValidateRecordResult))
    MyBase.New(eStatus, errorMessage, validationErrors)
  End Sub

  Public Sub New(ByVal ex As Exception)
    MyBase.New(ex)
  End Sub

  Public Sub New(ByVal errorMessage As String, ex As Exception)
    MyBase.New(errorMessage, ex)
  End Sub

  Public Sub New(methodResult As IMethodResult)
    ' The base constructor may write the default concurrency message. The message assignment below
    ' overwrites it.
    MyBase.New(methodResult.Result)
    Me.WarningMessage = methodResult.WarningMessage
    Me.SuccessMessage = methodResult.SuccessMessage
    ' Assigned before ErrorMessage so that the source's message replaces the text written by the
    ' setter. A source exception with a non-ErrorApp status still ends up as ErrorApp here.
    Me.Exception = methodResult.Exception
    Me.ErrorMessage = methodResult.ErrorMessage
    ' The same list instance is shared with the source, so changes through either result show in
    ' both.
    Me.ValidationErrors = methodResult.ValidationErrors
  End Sub

End Class
