' Records application errors as rows of the error log table and reads them back. The shared
' LogError overloads fill in the session user, machine and version, then funnel into the full
' overload. That overload builds a new ErrorLog, truncates oversized fields, notes each truncation
' in the message and saves. If an exception occurs while building or saving, the failure goes to
' the application's default trace log and comes back as a result rather than being thrown. Listing
' goes through FetchListQuery instead of the inherited FetchList.
Imports Dapper.Contrib.Extensions
Imports Torvovia.Core.DapperEntityModels
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

Namespace DapperBusinessObjects

    <DataContract>
    Partial Public Class ErrorLog
        Inherits BaseDapperBusinessObject(Of Integer, DapperEntityModels.ErrorLog)

#Region " Required Fields "
        Public Overrides ReadOnly Property TableName As String
            Get
                Return "[Core].[ErrorLog]"
            End Get
        End Property
        Public Overrides ReadOnly Property ClassNameToText As String
            Get
                Return "Error Log"
            End Get
        End Property
        Public Overrides ReadOnly Property IsNew As Boolean
            Get
                Return Model.IsNew
            End Get
        End Property
        Public Overrides ReadOnly Property UniqueDescription As String
            Get
                ' Combines machine, version and message; for example, "WS12 (2.4.1): Timeout
                ' expired".
                Return $"{Model.MachineName} ({Model.ApplicationVersion}): {Model.ErrorMessage}"
            End Get
        End Property
#End Region

#Region " Parent Objects "

        ''' <summary>
        ''' Cached parent user, reused while its ID matches Model.AppUserId.
        ''' </summary>
        Private mAppUser As AppUser
        Public ReadOnly Property AppUser As AppUser
            Get
                If mAppUser Is Nothing Then
                    mAppUser = New AppUser(SysArgs, DbTransaction)
                    mAppUser.AddNew()
                End If

                With mAppUser
                    ' An unloaded user (ID Nothing) is loaded only when the model has a positive
                    ' id. Otherwise CInt(Nothing) gives 0, so a model id of 0 leaves the cache
                    ' alone, while cached 4 against a model id of 9 leads to OpenRecord(9).
                    If (.ID Is Nothing And Model.AppUserId > 0) OrElse
                        CInt(.ID) <> Model.AppUserId Then
                        If Model.AppUserId = -1 Then
                            .AddNew()
                        Else
                            Dim result = .OpenRecord(Model.AppUserId)
                            If result.Result <> IMethodResult.MethodResultStatus.Ok Then
                                ' The cache is cleared before throwing, so the next access
                                ' rebuilds it instead of keeping a failed user.
                                mAppUser = Nothing
                                Throw New ApplicationException($"Unable to open Torvovia.Core.AppUser record. {result.ErrorMessage}")
                            End If
                        End If
                    End If
                End With
                Return mAppUser
            End Get
        End Property

#End Region

#Region " Constructors, AddNew, FetchList, ValidateRecord, SaveRecord "

        Public Sub New(sysArgs As ISystemArguments, Optional dbTrans As System.Data.Common.DbTransaction = Nothing)
            ' The base constructor handles the setup here, unlike AppLogMin, which calls NewCommon
            ' itself.
            MyBase.New(sysArgs, dbTrans)
            UsesDeletedDate = False
            Model = New DapperEntityModels.ErrorLog
        End Sub

        Public Overrides Sub SetDefaults(ByRef entityModel As DapperEntityModels.ErrorLog)
            entityModel.ErrorLogId = 0
            ' ErrorTime is assigned twice; the later assignment to Now wins, so defaults stamp the
            ' current local time.
            entityModel.ErrorTime = Constants.EmptyDateValue
            entityModel.AppUserId = 0
            entityModel.UserName = String.Empty
            entityModel.MachineName = String.Empty
            entityModel.ApplicationVersion = String.Empty
            entityModel.ExceptionType = String.Empty
            entityModel.ErrorMessage = String.Empty
            entityModel.StackTraceText = String.Empty
            entityModel.Submitted = False
            entityModel.ConcurTimeStamp = Nothing
            entityModel.ErrorTime = Now
        End Sub

        Public Overrides Sub AddNew()
            Model = New DapperEntityModels.ErrorLog
            Model.ErrorLogId = 0
            ' No user id is set here, unlike AppLogMin, so the LogError path or the caller must
            ' set AppUserId before validation.
            SetDefaults()
        End Sub

        Public Overrides Function ReActivateChildren(id As Object, deletedDate As Date) As IMethodResult
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        End Function

        Public Overrides Function DeleteRecordOk(id As Object, ignoreWarnings As Boolean) As IMethodResult
            Dim tmpResult As IMethodResult
            ' Starts as Failed. When warnings are not ignored, it becomes Ok only if it carries no
            ' warning text; otherwise it is returned still Failed.
            Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
            If ignoreWarnings Then
                tmpResult = New MethodResult(IMethodResult.MethodResultStatus.Ok)
            Else
                If Len(result.WarningMessage) > 0 Then
                    tmpResult = result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Ok
                    tmpResult = result
                End If
            End If
            Return tmpResult
        End Function
        Public Overrides Function DeleteChildren(id As Object) As IMethodResult
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        End Function

        Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
            Dim errors As New List(Of IValidateRecordResult)

            With Model
                ' Only a zero AppUserId is rejected; other fields such as ErrorMessage may be
                ' empty.
                If .AppUserId = 0 Then
                    errors.Add(New ValidateRecordResult("AppUserId", "App User must be specified"))
                End If
            End With

            Return errors
        End Function

        ''' <summary>
        ''' Left empty without calling the base, so no database-side validation runs for error rows.
        ''' </summary>
        Protected Overrides Sub ValidateRecordUsingDatabase(errors As System.Collections.Generic.List(Of IValidateRecordResult))
        End Sub

        Public Overrides Function IsTimeStampCurrent() As Boolean
            ' Error Log doesn't use TimeStamp
            Return True
        End Function
#End Region

#Region " Model Specific Queries "
        Public Shared Function LogError(sysArgs As ISystemArguments, errorMessage As String) As IMethodResult
            If sysArgs Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "sysArgs is not set.")
            ' Exception type and stack trace are empty strings, because only a message is
            ' available.
            Return LogError(sysArgs, [Now], CInt(sysArgs.AppUserId), sysArgs.AppUserName,
                            BaseExceptionManager.CurrentMachineName, BaseExceptionManager.CurrentApplicationVersion,
                            "", errorMessage, "")
        End Function

        Public Shared Function LogError(sysArgs As ISystemArguments, ex As Exception) As IMethodResult
            If sysArgs Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "sysArgs is not set.")
            ' Uses the exception's full type name and Message, with the base manager's rendering
            ' of the exception as the stack text.
            Return LogError(sysArgs, [Now], CInt(sysArgs.AppUserId), sysArgs.AppUserName,
                            BaseExceptionManager.CurrentMachineName, BaseExceptionManager.CurrentApplicationVersion,
                            ex.GetType.ToString, ex.Message, BaseExceptionManager.ExceptionToString(ex))
        End Function

        Public Shared Function LogError(sysArgs As ISystemArguments, errorMessage As String, ex As Exception) As IMethodResult
            If sysArgs Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "sysArgs is not set.")
            ' An empty message falls back to the full ex.ToString text, so the row still says what
            ' happened.
            If String.IsNullOrEmpty(errorMessage) AndAlso ex IsNot Nothing Then
                errorMessage = ex.ToString
            End If
            If ex Is Nothing Then
                ' With no exception, the fixed text "Error Message" is stored as the exception
                ' type.
                Return LogError(sysArgs, [Now], CInt(sysArgs.AppUserId), sysArgs.AppUserName,
                                BaseExceptionManager.CurrentMachineName, BaseExceptionManager.CurrentApplicationVersion,
                                "Error Message", errorMessage, BaseExceptionManager.ExceptionToString(ex))
            Else
                Return LogError(sysArgs, [Now], CInt(sysArgs.AppUserId), sysArgs.AppUserName,
                                BaseExceptionManager.CurrentMachineName, BaseExceptionManager.CurrentApplicationVersion,
                                ex.GetType.ToString, errorMessage, BaseExceptionManager.ExceptionToString(ex))
            End If

        End Function

        Public Shared Function LogError(sysArgs As ISystemArguments, errorTime As Date, appUserId As Integer, userName As String, machineName As String, applicationVersion As String, exceptionType As String, errorMessage As String, stackTrace As String) As IMethodResult
            If sysArgs Is Nothing Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "sysArgs is not set.")
            Else

                Try
                    ' No caller transaction is passed, so the error row is saved apart from any
                    ' transaction the caller holds.
                    Dim errLog As New ErrorLog(sysArgs, Nothing)
                    errLog.AddNew()
                    With errLog.Model
                        .ErrorTime = errorTime
                        .AppUserId = appUserId
                        .UserName = userName
                        .MachineName = machineName
                        .ApplicationVersion = applicationVersion
                        .ExceptionType = exceptionType
                        .ErrorMessage = errorMessage
                        .StackTraceText = stackTrace
                        .Submitted = False

                        ' Cut things down as needed
                        Dim truncMsg As String = ""
                        ' Truncation limits are 50 for UserName, MachineName and ExceptionType and
                        ' 12 for ApplicationVersion. Each cut records the original length; a
                        ' 64-character machine name keeps its first 50 characters and adds
                        ' "MachineName (64)" to the note.
                        If Len(.UserName) > 50 Then
                            .UserName = Left(.UserName, 50)
                            Util.AppendStringValue(truncMsg, $"UserName ({userName.Length.ToString})")
                        End If
                        If Len(.MachineName) > 50 Then
                            .MachineName = Left(.MachineName, 50)
                            Util.AppendStringValue(truncMsg, $"MachineName ({machineName.Length.ToString})")
                        End If
                        If Len(.ApplicationVersion) > 12 Then
                            .ApplicationVersion = Left(.ApplicationVersion, 12)
                            Util.AppendStringValue(truncMsg, $"ApplicationVersion ({applicationVersion.Length.ToString})")
                        End If
                        If Len(.ExceptionType) > 50 Then
                            .ExceptionType = Left(.ExceptionType, 50)
                            Util.AppendStringValue(truncMsg, $"ExceptionType ({exceptionType.Length.ToString})")
                        End If
                        ' The note is appended to ErrorMessage, which is itself never truncated,
                        ' and so is StackTraceText.
                        If Len(truncMsg) > 0 Then .ErrorMessage &= $"{vbCrLf}{vbCrLf}NOTE TO DEVELOPER: The following fields were truncated to preserve log {truncMsg}"

                    End With
                    ' A save that returns a failed result is passed back as is. Only an exception
                    ' reaches the fallback below.
                    Return errLog.SaveRecord
                Catch ex As Exception
                    Dim result As IMethodResult = New MethodResult(ex)
                    ' The fallback writes to My.Application.Log, so a failure to log still leaves
                    ' a trace without recursing into ErrorLog.
                    TryWriteToDefaultAppLog(ex, $"Error Writing this error to ErrorLog : {errorMessage}")
                    Return result
                End Try
            End If
        End Function

        Public Shared Sub TryWriteToDefaultAppLog(ex As Exception, additionalInfo As String)

            Try
                ' Any exception here is swallowed, so logging the logging failure can never throw
                ' back into the caller.
                My.Application.Log.WriteException(ex,
                                                  TraceEventType.Error,
                                                  additionalInfo)
            Catch ex2 As Exception
                ' just ignore any exceptions at this level
                ' and prevent endless loops
            End Try
        End Sub

        Public Shadows Function FetchList(Optional args As IDapperFilterArguments = Nothing) As IEnumerable(Of DapperQueries.ErrorLog.FetchListQuery.Model)
            ' Hides the inherited FetchList and returns rows of FetchListQuery.Model, not ErrorLog
            ' entities, by casting the untyped DoFetchList result.
            Return CType(DoFetchList(args), IEnumerable(Of DapperQueries.ErrorLog.FetchListQuery.Model))
        End Function

        Public Function DoFetchList(Optional args As IDapperFilterArguments = Nothing) As Object
            ' The query shares this object's SysArgs and transaction, so it sees the same
            ' connection context.
            Dim qry As New DapperQueries.ErrorLog.FetchListQuery(SysArgs, DbTransaction)
            Return qry.Execute(args)
        End Function


        ''' <summary>
        ''' The list rows (FetchListQuery.Model) serve as the combo rows.
        ''' </summary>
        Public Overrides Function FetchListForComboControl(fargs As IDapperFilterArguments) As IEnumerable(Of Object)
            ' Calls the shadowing FetchList, so combo rows are query models instead of entities.
            Return FetchList(fargs)
        End Function

        Public Overrides Function PopulateModelFromQueryModel(qm As IDapperQueryModel) As IDapperEntityModel
            Dim entity As New DapperEntityModels.ErrorLog
            ' StackTraceText and Submitted are not mapped below, so they keep their defaults of an
            ' empty string and False.
            SetDefaults(entity)
            entity.ErrorLogId = CInt(qm.GetMappedFieldValue("ErrorLogId").Value)
            entity.ErrorTime = CDate(qm.GetMappedFieldValue("ErrorTime").Value)
            entity.AppUserId = CInt(qm.GetMappedFieldValue("AppUserId").Value)
            entity.UserName = CStr(qm.GetMappedFieldValue("UserName").Value)
            entity.MachineName = CStr(qm.GetMappedFieldValue("MachineName").Value)
            entity.ApplicationVersion = CStr(qm.GetMappedFieldValue("ApplicationVersion").Value)
            entity.ExceptionType = CStr(qm.GetMappedFieldValue("ExceptionType").Value)
            entity.ErrorMessage = CStr(qm.GetMappedFieldValue("ErrorMessage").Value)
            Return entity
        End Function

#End Region

    End Class

End Namespace
