' Maps one row of Core.ErrorLog. It records when an error happened, the user and machine, the
' application version, the exception type, message and stack trace, and a Submitted flag. The
' integer key lives in the base Id object and is reached through ErrorLogId. Clone and
' AsDictionary each cover every column, so copies and equality take in the whole row including the
' key, but equality leaves out the base creation time and timestamp.
Imports Dapper.Contrib.Extensions
Imports Torvovia.Interfaces

Namespace DapperEntityModels
<TableAttribute("Core.ErrorLog")>
Public Class ErrorLog
    Inherits BaseDapperEntityModel(Of Integer)

    Private _ErrorTime As Date
    Private _AppUserId As Integer
    Private _UserName As String
    Private _MachineName As String
    Private _ApplicationVersion As String
    Private _ExceptionType As String
    Private _ErrorMessage As String
    Private _StackTraceText As String
    Private _Submitted As Boolean

    ''' <summary>
    ''' Key marks this as the generated key for Dapper.Contrib. Reading it converts the base Id, so
    ''' a fresh instance with Nothing in Id reports 0.
    ''' </summary>
    <[Key]>
    Public Property ErrorLogId As Integer
        Get
            Return Me.Id
        End Get
        Set(value As Integer)
            Me.Id = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the Date default until it is set, since the constructor fills only CreatedDateTime and
    ''' DeletedDate.
    ''' </summary>
    Public Property ErrorTime() As Date
        Get
            Return _ErrorTime
        End Get
        Set(value As Date)
            _ErrorTime = value
        End Set
    End Property
    Public Property AppUserId() As Integer
        Get
            Return _AppUserId
        End Get
        Set(value As Integer)
            _AppUserId = value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(value As String)
            _UserName = value
        End Set
    End Property
    Public Property MachineName() As String
        Get
            Return _MachineName
        End Get
        Set(value As String)
            _MachineName = value
        End Set
    End Property
    Public Property ApplicationVersion() As String
        Get
            Return _ApplicationVersion
        End Get
        Set(value As String)
            _ApplicationVersion = value
        End Set
    End Property
    Public Property ExceptionType() As String
        Get
            Return _ExceptionType
        End Get
        Set(value As String)
            _ExceptionType = value
        End Set
    End Property
    Public Property ErrorMessage() As String
        Get
            Return _ErrorMessage
        End Get
        Set(value As String)
            _ErrorMessage = value
        End Set
    End Property
    Public Property StackTraceText() As String
        Get
            Return _StackTraceText
        End Get
        Set(value As String)
            _StackTraceText = value
        End Set
    End Property
    Public Property Submitted() As Boolean
        Get
            Return _Submitted
        End Get
        Set(value As Boolean)
            _Submitted = value
        End Set
    End Property


    Public Overrides Function GetPrimaryKeyFieldName() As String
        Return "ErrorLogId"
    End Function
    Public Overrides Function IsNew() As Boolean
        ' True while the base Id equals 0, that is, before a key has been given.
        Return Me.Id = 0
    End Function
    Public Overrides Function CreateNewInstance() As IDapperEntityModel
        Return New ErrorLog
    End Function

    Public Overrides Function Clone() As IDapperEntityModel
        ' The narrowing succeeds because the base Clone creates the copy through
        ' CreateNewInstance, which returns an ErrorLog. The base has already copied Id,
        ' CreatedDateTime, ConcurTimeStamp and DeletedDate.
        Dim m As ErrorLog = MyBase.Clone

        m.ErrorTime = Me.ErrorTime
        m.AppUserId = Me.AppUserId
        m.UserName = Me.UserName
        m.MachineName = Me.MachineName
        m.ApplicationVersion = Me.ApplicationVersion
        m.ExceptionType = Me.ExceptionType
        m.ErrorMessage = Me.ErrorMessage
        m.StackTraceText = Me.StackTraceText
        m.Submitted = Me.Submitted
        Return m
    End Function

    Public Overrides Function AsDictionary() As Dictionary(Of String, Object)
        ' The key is included, so two errors with identical text but different ErrorLogId values
        ' are not Equal.
        Return New Dictionary(Of String, Object) From {
            {"ErrorLogId", Me.ErrorLogId},
            {"ErrorTime", Me.ErrorTime},
           {"AppUserId", Me.AppUserId},
           {"UserName", Me.UserName},
           {"MachineName", Me.MachineName},
           {"ApplicationVersion", Me.ApplicationVersion},
           {"ExceptionType", Me.ExceptionType},
           {"ErrorMessage", Me.ErrorMessage},
           {"StackTraceText", Me.StackTraceText},
           {"Submitted", Me.Submitted}
        }
    End Function
End Class
End Namespace
