Public Interface IJob


  ''' <summary>
  ''' Used to describe any progress changes whilst doing the job's work.
  ''' Supply [message] = "" if not progress... is being written.
  ''' Supply [progress] = -1 if progress can't be determined
  ''' </summary>
  Event ProgressChanged(ByVal message As String, ByVal progress As Integer)

  Event WriteLogMessage(message As String)

  Event LogSubStep(stepName As String, starting As Boolean, optionalMessage As String)

  ''' <summary>
  ''' The callback receives the job itself, so WorkResult can be read from it.
  ''' </summary>
  Delegate Sub MethodProgressCompletedCallback(oJob As IJob)

  ''' <summary>
  ''' DoWork returns nothing, so its outcome is read from WorkResult.
  ''' </summary>
  Sub DoWork()

  Sub CancelWork()

  ReadOnly Property LogType() As String

  ReadOnly Property JobName As String

  ReadOnly Property SupportsCancel As Boolean

  Property WorkResult() As IMethodResult

  ''' <summary>
  ''' Assigns System Arguments (application instance etc...)
  ''' </summary>
  Property SysArgs() As ISystemArguments

End Interface
