' Represents one row of the Core.AppLog table for Dapper.Contrib. The log columns live in private
' fields, and the integer key is stored in the base class's Id object. The base constructor fills
' CreatedDateTime and DeletedDate. Clone lets the base copy those shared fields into a fresh
' AppLog from CreateNewInstance, then copies the log columns itself. AsDictionary feeds the base
' Equals and GetHashCode, so only the columns listed there decide equality.
Imports Dapper.Contrib.Extensions
Imports Torvovia.Interfaces

Namespace DapperEntityModels

<TableAttribute("Core.AppLog")>
Public Class AppLog
    Inherits BaseDapperEntityModel(Of Integer)


    Private _AppLogType As String
    Private _AppLogKey As String
    Private _AppLogMessage As String
    Private _ExecutionTimeSeconds As Decimal
    Private _IsFlagged As Boolean
    Private _AppUserID As Integer

    ''' <summary>
    ''' Key tells Dapper.Contrib that this is the generated key. The getter converts the Object Id
    ''' to Integer, so an Id still holding Nothing reads as 0.
    ''' </summary>
    <Key>
    Public Property AppLogId As Integer
        Get
            Return Id
        End Get
        Set(value As Integer)
            Id = value
        End Set
    End Property
    Public Property AppLogType() As String
        Get
            Return _AppLogType
        End Get
        Set(value As String)
            _AppLogType = value
        End Set
    End Property
    Public Property AppLogKey() As String
        Get
            Return _AppLogKey
        End Get
        Set(value As String)
            _AppLogKey = value
        End Set
    End Property
    Public Property AppLogMessage() As String
        Get
            Return _AppLogMessage
        End Get
        Set(value As String)
            _AppLogMessage = value
        End Set
    End Property

    Public Property ExecutionTimeSeconds As Decimal
        Get
            Return _ExecutionTimeSeconds
        End Get
        Set(ByVal value As Decimal)
            _ExecutionTimeSeconds = value
        End Set
    End Property

    Public Property IsFlagged As Boolean
        Get
            Return _IsFlagged
        End Get
        Set(ByVal value As Boolean)
            _IsFlagged = value
        End Set
    End Property

    Public Property AppUserID() As Integer
        Get
            Return _AppUserID
        End Get
        Set(value As Integer)
            _AppUserID = value
        End Set
    End Property

    Public Overrides Function GetPrimaryKeyFieldName() As String
        Return "AppLogId"
    End Function
    Public Overrides Function IsNew() As Boolean
        ' Compares the base Id with 0, so a record counts as new until a key has been assigned.
        Return Me.Id = 0
    End Function
    Public Overrides Function CreateNewInstance() As IDapperEntityModel
        Return New AppLog
    End Function

    Public Overrides Function Clone() As IDapperEntityModel
        ' The implicit narrowing works because the base Clone builds the copy through
        ' CreateNewInstance, which returns an AppLog.
        Dim m As AppLog = MyBase.Clone

        m.AppLogType = Me.AppLogType
        m.AppLogKey = Me.AppLogKey
        m.AppLogMessage = Me.AppLogMessage
        m.ExecutionTimeSeconds = Me.ExecutionTimeSeconds
        m.IsFlagged = Me.IsFlagged
        m.AppUserID = Me.AppUserID
        Return m
    End Function

    Public Overrides Function AsDictionary() As Dictionary(Of String, Object)
        ' AppLogMessage has no entry here, so two logs that differ only in message are Equal and
        ' share a hash code.
        Return New Dictionary(Of String, Object) From {
            {"AppLogId", Me.AppLogId},
            {"AppLogType", Me.AppLogType},
            {"AppLogKey", Me.AppLogKey},
            {"ExecutionTimeSeconds", Me.ExecutionTimeSeconds},
            {"IsFlagged", Me.IsFlagged},
            {"AppUserID", Me.AppUserID}
        }
    End Function

End Class
End Namespace
