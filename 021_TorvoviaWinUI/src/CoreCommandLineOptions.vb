' Holds command-line settings as typed properties, each tagged with a CommandLineOption attribute
' that gives its switch name and help text. One setter links two options: assigning a non-empty
' backup file name also turns on the backup flag.
Imports Torvovia.Core.CommandLine

Public Class CoreCommandLineOptions

    <CommandLineOption("a", "Prompt to Add New Database Connection.")>
    Public Property AddNewConnection As Boolean

    <CommandLineOption("b", "Backup database, Optionally use /bf to specify the backup file name and location.")>
    Public Property BackupDatabase As Boolean

    ''' <summary>
    ''' Explicit backing field, because BackupFileName needs a custom setter with a side effect.
    ''' </summary>
    Private _backupDatabaseFileName As String
    <CommandLineOption("bf", "Backup File name, can be used on its own, will set /b.")>
    Public Property BackupFileName As String
        Get
            Return _backupDatabaseFileName
        End Get
        Set(value As String)
            _backupDatabaseFileName = value
            ' Null or empty leaves BackupDatabase as it was, so clearing the name never switches
            ' backup off. Assigning "x.bak" sets BackupDatabase to True even when the b option was
            ' never given.
            If Not String.IsNullOrEmpty(value) Then
                Me.BackupDatabase = True
            End If
        End Set
    End Property

    <CommandLineOption("c", "Connect using a named connection.")>
    Public Property NamedConnection As String

    <CommandLineOption("u", "User to log on as.")>
    Public Property UserName As String

    <CommandLineOption("p", "Password")>
    Public Property Password As String

    <CommandLineOption("ldap", "LDAP sync")>
    Public Property LDAP As Boolean

    <CommandLineOption("ftpprocess", "Process FTP Accesses due")>
    Public Property FtpProcess As Boolean

    <CommandLineOption("listc", "Do not use! Reserved for future use.")>
    Public Property listc As Boolean

    <CommandLineOption("process_schedule", "Turns on Schedule processing.")>
    Public Property process_schedule As Boolean


    ''' <summary>
    ''' True only when both values are non-empty. A blank password counts as missing, so a user
    ''' name alone is not enough.
    ''' </summary>
    Public ReadOnly Property HasUserAndPassword As Boolean
        Get
            If String.IsNullOrEmpty(UserName) Then Return False
            If String.IsNullOrEmpty(Password) Then Return False
            Return True
        End Get
    End Property


    ''' <summary>
    ''' Initialised to False, the same value the other Boolean options start with, so it stays off
    ''' unless assigned.
    ''' </summary>
    <CommandLineOption("help", "show command line help")>
    Public Property help As Boolean = False

End Class
