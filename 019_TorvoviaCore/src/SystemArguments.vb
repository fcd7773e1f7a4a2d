Imports Dapper
Imports Dapper.Contrib.Extensions
Imports System.DirectoryServices
Imports System.Runtime.Serialization
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.IO
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces.Metrics
Imports Torvovia.Interfaces

''' <summary>
''' This is the class we use to hold environmental variables like what user is logged in, Db connections, etc
''' </summary>
Public Class SystemArguments
    Implements ISystemArguments
    Implements IRenreLorError
    Implements IDalvaVanSetDatabase
    Implements IDalvaVanbase

    Private Const TORVOVIA_USER_NAME As String = "torvovia"
    Private Const ADMIN_USER_GROUP_NAME As String = "Administrators"

    Private mDb As Database

    Private mObjectEvents As IObjectEvents

    Private mAppUserId As Object
    Private mAppUserName As String

    Private mCoreApp As ISeltaRenApplication
    ''' <summary>
    ''' Application engine - ie Window or Web
    ''' </summary>
    ''' <remarks>May be passed from ERP application.
    ''' Means that developers won't have to use, and recompile, separately for the different 'heads'</remarks>
    <IgnoreDataMember>
    Private mWinApp As Object ' am using object to avoid windows dependencies!

    ''' <summary>
    ''' Defaults to Desktop unless a web or other head overrides it.
    ''' </summary>
    Public Property [ClientType] As ISystemArguments.ClientTypeIndex = ISystemArguments.ClientTypeIndex.Windows Implements ISystemArguments.CLientType
    Public Property [IsAdminUser] As Boolean Implements ISystemArguments.IsAdminUser
    Public Property [IsSuperAdminUser] As Boolean Implements ISystemArguments.IsSuperAdminUser
    Public Property [IsTranslator] As Boolean Implements ISystemArguments.IsTranslator
    Public Property [ErrorLoggingIsEnabled] As Boolean Implements ISystemArguments.ErrorLoggingIsEnabled

    Public Property [AutoLogExceptions] As Boolean

    Public Property CoreApp As ISeltaRenApplication Implements ISystemArguments.CoreApp
        Get
            Return mCoreApp
        End Get
        Set(value As ISeltaRenApplication)
            mCoreApp = value
        End Set
    End Property

    ''' <summary>
    ''' Application DB identifier for the application user credentials.
    ''' </summary>
    Public Property AppUserId As Object Implements ISystemArguments.AppUserId
        Get
            Return mAppUserId
        End Get
        Set(value As Object)
            mAppUserId = value
        End Set
    End Property

    Public Property AppUserName As String Implements ISystemArguments.AppUserName
        Get
            Return mAppUserName
        End Get
        Set(value As String)
            mAppUserName = value
        End Set
    End Property

    Public Property Db As Database Implements IDalvaVanbase.Db, ISystemArguments.Db
        Get
            Return mDb
        End Get
        Set(value As Database)
            mDb = value
        End Set
    End Property

    Public Property ObjectEvents As IObjectEvents Implements ISystemArguments.ObjectEvents
        Get
            Return mObjectEvents
        End Get
        Set(value As IObjectEvents)
            mObjectEvents = value
        End Set
    End Property

#Region "Methods"
    ''' <summary>
    ''' Leaves CoreApp, Db, Err and DalvaVanProvider unset. ShowErr throws and GetServerDate
    ''' fails until the needed ones are assigned.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets only CoreApp; Err, Db and the other services still have to be assigned separately.
    ''' </summary>
    Public Sub New(coreApp As ISeltaRenApplication)
        Me.CoreApp = coreApp
    End Sub

    ''' <summary>
    ''' Log the specified error to the centralised error logging data-store. This won't log or throw an error. Returns true for success. Any failures are written to the default 'Application' event log.
    ''' </summary>
    Public Function LogError(ByVal errorMessage As String) As Boolean Implements ISystemArguments.LogError
        Return LogError(errorMessage, Nothing)
    End Function

    Public Function LogError(ByVal ex As Exception) As Boolean Implements ISystemArguments.LogError
        ' ex must not be Nothing: its Message is read here, outside the Try in the overload it
        ' calls, so a null exception throws to the caller.
        Return LogError(ex.Message, ex)
    End Function

    ''' <summary>
    ''' Log the specified error and exception to the centralised error logging data-store. This won't log or throw an error. Returns true for success. Any failures are written to the default 'Application' event log.
    ''' </summary>
    ''' <remarks>NB -  errorMessage should be separate from the exception - not a simple concatenation of </remarks>
    Function LogError(ByVal errorMessage As String, ex As Exception) As Boolean Implements ISystemArguments.LogError
        ' ErrorLoggingIsEnabled starts False, so until it is set, every LogError overload
        ' reports success even though nothing was stored.
        If Not ErrorLoggingIsEnabled Then
            Return True
        End If
        Try
            ' Only a Success status counts as logged. Any other status returns False without
            ' writing to the event log, because only a thrown exception reaches the catch
            ' below.
            Dim result = ErrorLog.LogError(Me, errorMessage, ex).Result
            Return result = IMethodResult.MethodResultStatus.Success

        Catch e As Exception
            ' there is no point throwing an exception if we can't log an error - so just write to default 'Application' event log.
            ErrorLog.TryWriteToDefaultAppLog(e, "Error tyring to log error - sysArgs.LogError(" & errorMessage & ")")
        End Try
        ' Reached only after an exception was caught and passed to the default 'Application'
        ' event log.
        Return False
    End Function

    ''' <summary>
    ''' Write error text to the file specified
    ''' </summary>
    Function LogErrorToFile(ByVal fileName As String, append As Boolean, errorText As String) As Boolean Implements ISystemArguments.LogErrorToFile
        ' An empty or missing file name returns False straight away and writes nothing to the
        ' event log.
        If String.IsNullOrEmpty(fileName) Then Return False
        Try
            If append Then
                ' AppendAllText creates the file if it does not exist, so append mode also
                ' works for a first write.
                File.AppendAllText(fileName, errorText)
            Else
                ' Overwrites any existing file content.
                File.WriteAllText(fileName, errorText)
            End If
            Return True
        Catch ex1 As Exception
            ' there is no point throwing an exception if we can't log an error - so just write to default 'Application' event log.
            ErrorLog.TryWriteToDefaultAppLog(ex1, "Error trying to - LogErrorToFile(" & errorText & ")")
        End Try
        ' Reached only when the file write threw; the failure has already gone to the event
        ' log.
        Return False
    End Function

    ''' <summary>
    ''' If I just pass 'sysargs' from anywhere, this will save having to check if  Application object is available.
    ''' The disadvantage of this is that sender is forced to be 'me' as we can't see the object we are calling - esp useful for event calls when 'sender' has already been defined
    ''' </summary>
    ''' <param name="sender">Raiser of the Err event</param>
    Public Sub ShowErr(ByVal sender As Object, ByVal ex As Exception) Implements IRenreLorError.ShowErr, ISystemArguments.ShowErr
        ' Goes through the four-argument overload with SendToLog False, so this form never
        ' asks Err to log.
        ShowErr(sender, "", ex, False)
    End Sub
    ''' <summary>
    ''' Standard ShowErr method - ie each of the Show-Err(..) methods MUST call other versions of ShowErr unless at the bottom (ie the most fundamental) this ensures that the 'Err' object is only called here in the core.
    ''' </summary>
    ''' <param name="sender">Raiser of the Err event</param>
    Public Sub ShowErr(ByVal sender As Object, ByVal Message As String) Implements IRenreLorError.ShowErr, ISystemArguments.ShowErr
        ' SendToLog is False here as well; callers who want logging must use an overload that
        ' takes it.
        ShowErr(sender, Message, Nothing, False)
    End Sub
    ''' <summary>
    ''' Standard ShowErr method - ie each of the Show-Err(..) methods MUST call other versions of ShowErr unless at the bottom (ie the most fundamental) this ensures that the 'Err' object is only called here in the core.
    ''' </summary>
    ''' <param name="sender">Raiser of the Err event</param>
    Public Sub ShowErr(ByVal sender As Object, ByVal Message As String, errStyle As IRenreLorError.ErrorDisplayStyle) Implements IRenreLorError.ShowErr, ISystemArguments.ShowErr
        ShowErr(sender, Message, Nothing, False, errStyle)
    End Sub
    ''' <summary>
    ''' Standard ShowErr method - ie each of the Show-Err(..) methods MUST call other versions of ShowErr unless at the bottom (ie the most fundamental) this ensures that the 'Err' object is only called here in the core.
    ''' </summary>
    ''' <param name="sender">Raiser of the Err event</param>
    Public Sub ShowErr(ByVal sender As Object, ByVal Message As String, ex As Exception) Implements IRenreLorError.ShowErr, ISystemArguments.ShowErr
        ShowErr(sender, Message, ex, False)
    End Sub
    ''' <summary>
    ''' Standard ShowErr method - ie each of the Show-Err(..) methods MUST call other versions of ShowErr unless at the bottom (ie the most fundamental) this ensures that the 'Err' object is only called here in the core.
    ''' </summary>
    ''' <param name="sender">Raiser of the Err event</param>
    Public Sub ShowErr(ByVal sender As Object, ByVal Message As String, ex As Exception, SendToLog As Boolean) Implements IRenreLorError.ShowErr, ISystemArguments.ShowErr
        ' Passing Nothing for errStyle requests no display-style override.
        ShowErr(sender, Message, ex, SendToLog, Nothing)
    End Sub
    ''' <summary>
    ''' Standard ShowErr method - ie each of the Show-Err(..) methods MUST call other versions of ShowErr unless at the bottom (ie the most fundamental) this ensures that the 'Err' object is only called here in the core.
    ''' </summary>
    ''' <param name="sender">Raiser of the Err event</param>
    ''' <param name="errStyle">Optional - Allows errStyle to be overridden - eg if 'InfoPanel' then use footer or similar not a popup etc</param>
    Public Sub ShowErr(ByVal sender As Object, ByVal Message As String, ex As Exception, SendToLog As Boolean, errStyle As IRenreLorError.ErrorDisplayStyle) Implements IRenreLorError.ShowErr, ISystemArguments.ShowErr
        ' Throws rather than dropping the error silently. The message and the full exception
        ' text go into the ApplicationException so the details survive even without a display
        ' handler.
        If [Err] Is Nothing Then
            Throw New ApplicationException($"sysArgs.Err not set - unable to complete ShowErr.{vbCrLf}{Message}{vbCrLf}{ExceptionToString(ex)}")
        End If
        [Err].ShowErr(sender, Message, ex, SendToLog, errStyle)
    End Sub

    Private Function ExceptionToString(ex As Exception) As String
        ' Lets the fallback message be built when no exception was supplied.
        If ex Is Nothing Then Return String.Empty
        Return ex.ToString
    End Function

    ''' <summary>
    ''' Standard ShowErr method - ie each of the Show-Err(..) methods MUST call other versions of ShowErr unless at the bottom (ie the most fundamental) this ensures that the 'Err' object is only called here in the core.
    ''' </summary>
    ''' <param name="sender">Raiser of the Err event</param>
    Public Sub ShowErr(ByVal sender As Object, ByVal result As IMethodResult) Implements IRenreLorError.ShowErr, ISystemArguments.ShowErr
        If [Err] Is Nothing Then
            ' result must not be Nothing, since its ErrorMessage and Exception are read to
            ' build the fallback message.
            Throw New ApplicationException($"sysArgs.Err not set - unable to complete ShowErr.{vbCrLf}{result.ErrorMessage}{vbCrLf}{ExceptionToString(result.Exception)}")
        End If
        [Err].ShowErr(sender, result)
    End Sub
#End Region


    Public Property [GlobalDataSet] As DataSet Implements IDalvaVanSetDatabase.GlobalDataSet

    ''' <summary>
    ''' Gets the server date server with transactional support.
    ''' </summary>
    ''' <returns>Date.</returns>
    Function GetServerDate() As DateTime Implements ISystemArguments.GetServerDate
        ' The cast makes the call bind to the transaction overload, which then takes its
        ' no-transaction branch.
        Return GetServerDate(CType(Nothing, DbTransaction))
    End Function

    ''' <summary>
    ''' Gets the server date server with transactional support.
    ''' </summary>
    ''' <param name="transaction">The transaction.</param>
    ''' <returns>Date.</returns>
    Function GetServerDate(transaction As DbTransaction) As DateTime Implements ISystemArguments.GetServerDate
        If transaction Is Nothing Then
            ' Without a transaction the query goes through DalvaVanProvider, with the local
            ' DateTime.Now as the second argument, so DalvaVanProvider must be set.
            Return _DalvaVanProvider.ExecuteScalar(Of DateTime)("SELECT getdate()", System.DateTime.Now)
        Else
            ' With a transaction the query must run through Db on that transaction so it joins
            ' it. Db must be set, and CDate throws if the scalar cannot convert to a date.
            Return CDate(Me.Db.ExecuteScalar(transaction, CommandType.Text, "SELECT getdate()"))
        End If
    End Function

    Public Property CoreWinApp As ISeltaRenWinApplication Implements ISystemArguments.CoreWinApp
    Public Property [Err] As IRenreLorError Implements ISystemArguments.Err
    Public Property [DalvaVanProvider] As IDalvaVanProvider Implements ISystemArguments.DalvaVanProvider
    Private _MetricsRecorder As IMetricsRecorder
    Public Overloads ReadOnly Property [MetricsRecorder] As IMetricsRecorder Implements ISystemArguments.MetricsRecorder
        Get
            ' Created on first read and kept for the lifetime of this instance; the recorder
            ' is given this SystemArguments.
            If _MetricsRecorder Is Nothing Then
                _MetricsRecorder = New Metrics.Recorder(Me)
            End If
            Return _MetricsRecorder
        End Get
    End Property

    Private _RadAppController As IRadApplicationController
    ''' <summary>
    ''' Mainly for shutting down the entire application if necessary
    ''' </summary>
    Public ReadOnly Property RadAppController As IRadApplicationController Implements ISystemArguments.RadAppController
        Get
            ' Created on first read and reused afterwards, so every caller shares one
            ' controller per instance.
            If _RadAppController Is Nothing Then
                _RadAppController = New Torvovia.Core.RadApplicationController
            End If
            Return _RadAppController
        End Get
    End Property
End Class
