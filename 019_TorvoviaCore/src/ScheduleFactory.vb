' Lists the scheduled processes that are due and writes log entries about them through a single
' ScheduleLog. Construction captures the system arguments, an optional transaction, the machine
' name and the product name, and every entry reuses those values. The ScheduleLog is created on
' first use and shared by all later log calls, so one factory's entries go through the same
' instance and transaction.
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces

Partial Public Class ScheduleFactory
  Implements IRadScheduleFactory
    Private mScheduleLog As ScheduleLog

#Region "Common Props and Methods"

  Protected mSysArgs As ISystemArguments
  Protected mDb As Database
  Protected mDbTransaction As DbTransaction
  Private mWorkStationName As String
  Private mAppName As String

  Public Sub New(ByVal sysArgs As ISystemArguments)
    NewCommon(sysArgs, Nothing)
  End Sub
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    NewCommon(sysArgs, transaction)
  End Sub

  Private Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    ' The workstation and application names are read once here and stamped onto every log entry
    ' this factory writes.
    mWorkStationName = Environment.MachineName
    mAppName = My.Application.Info.ProductName
    ' A null sysArgs throws ArgumentNullException; the first constructor passes Nothing as the
    ' transaction, which is stored as is.
    If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs")
    mSysArgs = sysArgs
    ' Only desktop clients get a database, and other client types leave mDb as Nothing. Desktop
    ' arguments must implement IDalvaVanbase or the cast throws.
    If sysArgs.ClientType = ISystemArguments.ClientTypeIndex.Windows Then mDb = CType(mSysArgs, IDalvaVanbase).Db
    mDbTransaction = transaction
  End Sub

#End Region

#Region "Factory Methods"

  Public ReadOnly Property ScheduleLog As ScheduleLog
    Get
      If mScheduleLog Is Nothing Then
        mScheduleLog = New ScheduleLog(mSysArgs, mDbTransaction)
        ' AddNew runs once when the log is created; AddLogItem calls AddNew again for each entry.
        mScheduleLog.AddNew()
      End If

      Return mScheduleLog
    End Get
  End Property

  Public Function GetScheduleProcessesDue() As List(Of IRadScheduleProcess) Implements IRadScheduleFactory.GetScheduleProcessesDue
    ' The ScheduleProcess is built from mSysArgs only, so the factory's transaction is not passed
    ' to it.
    Return New ScheduleProcess(mSysArgs).ListAsScheduleProcesssByNextDue()
  End Function

  Public Sub AddLogItem(ByVal schedProcess As IRadScheduleProcess, ByVal ex As Exception) Implements IRadScheduleFactory.AddLogItem
    ' ex.ToString includes the exception type, message and stack trace, and the entry is logged at
    ' Error importance.
    AddLogItem(schedProcess, ex.ToString, Constants.ScheduleLogImportanceIndex.Error)
  End Sub

  Public Sub AddLogItemProcessResult(ByVal schedProcess As IRadScheduleProcess, ByVal methodResult As IMethodResult) Implements IRadScheduleFactory.AddLogItemProcessResult
    Select Case methodResult.Result
      Case IMethodResult.MethodResultStatus.Completed
        AddLogItem(schedProcess, "Process completed", Constants.ScheduleLogImportanceIndex.Information)

      Case IMethodResult.MethodResultStatus.Failed
        AddLogItem(schedProcess, "Process Validation Failed: " & methodResult.ErrorMessage, Constants.ScheduleLogImportanceIndex.Error)

      Case IMethodResult.MethodResultStatus.Exception
        AddLogItem(schedProcess, "Process exception: " & methodResult.Exception.ToString(), Constants.ScheduleLogImportanceIndex.Error)

      ' Any status other than the three above is logged as a Warning that names the status in the
      ' message.
      Case Else
        AddLogItem(schedProcess, "Process result of " & methodResult.Result.ToString() & " not understood.", Constants.ScheduleLogImportanceIndex.Warning)
    End Select

  End Sub

  Public Sub AddLogItem(ByVal schedProcess As IRadScheduleProcess, ByVal message As String, ByVal importance As Constants.ScheduleLogImportanceIndex) Implements IRadScheduleFactory.AddLogItem
    With Me.ScheduleLog
      .AddNew()
      ' The timestamp comes from the server via mSysArgs, and the importance enum is stored as its
      ' integer value.
      .Dated = mSysArgs.GetServerDate
      .SubscriptionName = schedProcess.Subscription.SubscriptionName
      .ScheduleProcessId = schedProcess.ScheduleProcessId
      .ScheduleLogImportanceId = CInt(importance)
      .WorkStationName = mWorkStationName
      .ApplicationName = mAppName
      .Information = message
      .SaveRecord()
    End With
  End Sub

#End Region


End Class
