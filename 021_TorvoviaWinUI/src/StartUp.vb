Option Explicit On
Option Strict On

Imports System.Data.SqlClient  'needed to open database connections
Imports System.ComponentModel 'needed to access component lifetime methods.
Imports System.IO
Imports System.Reflection
Imports System.Configuration
Imports System.Collections.Generic

Imports DevExpress.XtraEditors

Imports Torvovia.Core
Imports Torvovia.Core.AppRegistry
Imports Torvovia.Core.AppConfig
Imports Torvovia.Core.Ftp
Imports Torvovia.WinUI.Helpers

''' <summary>
''' Torvovia Core Application Startup processing.
''' </summary>
''' <remarks>
'''      Carries out the Authentication and Login of user.  
'''      
'''      Preconditions
'''      None
'''      
'''      Postconditions
'''      Torvovia Core Application has been Authenticated.
'''      
'''      Side Effects.
'''      None
'''        
''' </remarks>
Public Class StartUp
    Private _CommandLineOptions As CoreCommandLineOptions
    Public Enum StartUpResult
        Undefined
        [Continue]
        ReStart
        [End]
        NewDatabase
    End Enum
    Public Function Run(startUpArgs As StartUpArguments) As StartUpResult
        '20150329v700 R3     Changed from StartUpArgs.ApplicationName to Local Variable ConfigFileName

        Dim ConfigFileName As String  'R3 Moved to Local Variable
        ConfigFileName = startUpArgs.ExecutablePath & ".config"
        Select Case startUpArgs.ClientType
            Case Interfaces.ISystemArguments.ClientTypeIndex.SilverLightServer
            Case Else
                ' 12/11/2009 Add code to create conf file if none exists.
                Dim RadAppv7 As CoreApplication = New CoreApplication()
                If RadAppv7.ConfigFileCreatedBecauseNoneExisted(startUpArgs.ExecutablePath) Then
                    Return StartUpResult.ReStart
                End If
                ' Check to see if there is at least 1 connection existing.
                Dim MyConnectionStrings As List(Of String)
                MyConnectionStrings = RadAppv7.GetListOfConnectionNames(startUpArgs.ExecutablePath, False)   ' 4/15/2015 pass exe name
                If MyConnectionStrings.Count = 0 Then
                    If Application.RunSQLServerLoginDialog(ConfigFileName, "Primary", startUpArgs) = False Then 'v2.0.18 create 1st connection using AddNew form
                        Return StartUpResult.End
                    End If
                    If Len(startUpArgs.NewCatalogName) > 0 Then
                        Return StartUpResult.NewDatabase
                    Else
                        Return StartUpResult.ReStart    'after we added primary connection, we need to restart
                    End If
                Else
                    Dim Result As StartUpResult
                    Result = ProcessCommandLineOptions(startUpArgs, ConfigFileName, MyConnectionStrings) 'Process Command line options
                    If Result <> StartUpResult.Undefined Then
                        Return Result
                    End If
                End If
                ' We have at least one connection string
                Dim NamedConnection As String
                NamedConnection = CommandLineOptions.NamedConnection
                If String.IsNullOrEmpty(NamedConnection) = True Then
                    Select Case MyConnectionStrings.Count  ' Only 1 connection string, skip selection dialog
                        Case 1
                            NamedConnection = MyConnectionStrings(0)
                        Case Else
                            Dim ConnectionStringDialog As ConnectionStringDialog
                            ConnectionStringDialog = New ConnectionStringDialog(MyConnectionStrings)
                            ConnectionStringDialog.Text = "Select database connection for " & startUpArgs.ProductName
                            Dim Defaultkey As String
                            Defaultkey = RadAppv7.GetPrimaryConnectionName(startUpArgs.ExecutablePath)
                            Dim RememberLastConnection As String
                            If ConfigurationManager.AppSettings.AllKeys.Contains("RememberLastConnection") = True Then
                                RememberLastConnection = ConfigurationManager.AppSettings("RememberLastConnection").ToString
                            Else
                                RememberLastConnection = "0"
                            End If
                            Dim bFoundLastConnStringName As Boolean = False         'If there is saved last ConnStringName we need to know it was found before we save it.
                            If RememberLastConnection = "1" Then
                                Try
                                    Defaultkey = My.Settings("LastConnStringName").ToString 'Default to last connection selected
                                    bFoundLastConnStringName = True
                                Catch
                                    ' Setting LastConnStringName does not exist. No big deal.
                                    ' 1/19/2011 Catch and ignore exception.
                                End Try
                            End If
                            ConnectionStringDialog.SetDefaultConnectionStringName(Defaultkey)
                            Dim result As System.Windows.Forms.DialogResult
                            result = ConnectionStringDialog.ShowDialog
                            If result = DialogResult.OK Then
                                NamedConnection = ConnectionStringDialog.ConnectionStringName
                                If bFoundLastConnStringName = True Then     '20183204 only save if last name was in the file before.
                                    My.Settings("LastConnStringName") = NamedConnection
                                    My.Settings.Save()
                                End If
                            Else
                                Return StartUpResult.End
                            End If
                            ConnectionStringDialog = Nothing
                    End Select
                End If
                startUpArgs.RadApp = New CoreApplication(ConfigFileName, NamedConnection, startUpArgs.EncryptConnectionString)

                ' 4/29/2014 R6 Add code to auto-convert older tables to latest data structure.
                startUpArgs.RadApp.InstallCoreDataStructureIfNoneExists()

                ' Set up default provider.
                startUpArgs.RadApp.SysArgs.DalvaVanProvider = New RadDbDataProvider(startUpArgs.RadApp.SysArgs)

                ' R3 20150211v632 Toolstrip icon did not show. Moved from RadApp.run
                InitErrorProvider(startUpArgs)

                'If a command line /v parameter is given then check to see if the application is authorized to run.
                With startUpArgs
                    If .AuthenticateAppExeName.Length > 0 Then
                        ' R3 20150204v629     Added code to check to see if application is in App Authenticate Table for specified Version
                        ' An administrator will have to Add Application and select the application to run and specify that it produces no errors and all 
                        ' features work as expected. 
                        ' This is done when the application is been released.
                        Dim myAppAuth As Core.AppAuthenticate = New Core.AppAuthenticate(.RadApp.SysArgs)
                        Dim appExeName As String = Path.GetFileName(System.Windows.Forms.Application.ExecutablePath)
                        If myAppAuth.OpenRecordByExeName(startUpArgs.AuthenticateAppExeName).Result <> Interfaces.IMethodResult.MethodResultStatus.Pass Then
                            'Execute code to show application is not authorized if developer desires.
                            ShowErr(String.Format("Application [ {0} ] is not authenticated.", startUpArgs.AuthenticateAppExeName))
                            Return StartUpResult.End
                        End If
                        'Save the secret code in the startup argument
                        startUpArgs.CommandLineSecret = myAppAuth.CommandLineSecret
                        myAppAuth = Nothing
                        ' End R3
                    End If
                End With
                If CommandLineOptions.BackupDatabase = True Then
                    If String.IsNullOrEmpty(CommandLineOptions.UserName) Then
                        Throw New KeyNotFoundException("/u:<logoname> command-line option must be specified for backup.")
                    End If
                    RunDbBackUp(startUpArgs, CommandLineOptions.UserName)
                    Return StartUpResult.End
                ElseIf CommandLineOptions.LDAP = True Then
                    startUpArgs.RadApp.SyncLDAP(True)
                    Return StartUpResult.End
                ElseIf CommandLineOptions.FtpProcess = True Then
                    If String.IsNullOrEmpty(CommandLineOptions.UserName) Then
                        Throw New KeyNotFoundException("/u:<logoname> command-line option required for ftp process.")
                    End If
                    If String.IsNullOrEmpty(CommandLineOptions.Password) Then
                        Throw New KeyNotFoundException("/p:<password> command-line option required for ftp process.")
                    End If
                    ' We need to be logged on as a valid user.
                    If startUpArgs.RadApp.Login(CommandLineOptions.UserName, CommandLineOptions.Password, False) = True Then
                        '  Run the FTP process here
                        Dim factory As Ftp.FtpFactory = New Ftp.FtpFactory(startUpArgs.RadApp.SysArgs)
                        factory.Process()
                    End If
                    Return StartUpResult.End
                End If
                ' 20141112    Moved from RunDbBackUp. Checks to see if a current user logged on.
                ' Added 20090209

                'Non-Silverlight Windows Client code goes here.
                If startUpArgs.RadApp.AppUserId > 0 Then
                    Return StartUpResult.Continue
                End If
        End Select
        ' 3/6/2015 Add support for login using the command line options -u:username -p:password when running main form.
        'Check to see if we have both the AppUser name and password given on the command line.
        ' This login options is available for WinClient and WebClient.
        If CommandLineOptions.HasUserAndPassword = True Then
            ' if they do not match we have set it to success, so we can login if username and password are Ok.
            If startUpArgs.RadApp.Login(CommandLineOptions.UserName, CommandLineOptions.Password, False) = True Then
                Return StartUpResult.Continue
            Else
                ' Validate the AppUser by showing AppUserLogin dialog.
                ' Handle any authentication issues such as password change or expired password.
            End If
        End If

        ' V3.5.1 Added code to use new DirectX user interface if EnableDirectXForms = 1 is in registry
        Dim usr As IUserLoginDialog
        If CoreRegistry.AppReg(startUpArgs.RadApp.SysArgs).EnableDirectXForms = True Then
            usr = New DirectXForms.UserLoginDialog()
        Else
            usr = New UserLoginDialog()
        End If
        usr.Init(startUpArgs.RadApp, startUpArgs)
        With usr
            .RememberPasswordVisible = CType(startUpArgs.RadApp.ApplicationRegistry, AppRegistry).RememberPasswordVisibleOnLogon   ' v4.1.3 Allow this option be setup in Application Registry 
            .OpenForm()
            Dim Ok As Boolean
            Ok = .Ok
            startUpArgs.UserPreLoginSettings = .UserPreLoginSettings
            ' 20090629 app without database connection does not assign AppUserId, even after login.
            If Ok = True Then
                startUpArgs.RadApp.AppUserId = .UserId
            End If
            .CloseForm()
            If Ok = False Then
                Return StartUpResult.End     ' Exit app if Cancel is clicked for login dialog.
            End If
        End With
        usr = Nothing
        Return StartUpResult.Undefined  ' Continue with main form 10/2/2015
    End Function
    ''' <summary>
    ''' Initialize the Error Reporting for the Application class. Allows SysArgs.Err.ErrReport() to open the 
    ''' Error form so that the Error can be reported to the app developer. Any code in the application like form.Rad_Error
    ''' or radCmmd.db.ExecuteNonQuery, ... can take advantage of this by simply calling SysArgs.Err.ErrReport()
    ''' and SysArgs.Err.ErrClear(). Note: instead of using ErrClear you may want to choose various other message options
    ''' from IADOError interface. 20140401
    ''' </summary>
    ''' <param name="startUpArgs"></param>
    ''' <remarks></remarks>
    Private Sub InitErrorProvider(startUpArgs As StartUpArguments)
        Select Case startUpArgs.ClientType
            Case Interfaces.ISystemArguments.ClientTypeIndex.SilverLightClient
                ' The SilverLight app refernces 3 projects.
                ' We must initialize any projects referenced by the SilverLight app.
                ' Assume we have no errors in the Web Server and Server projects.
                ' If there is an error it will be handle on the server, and the SilverLight
                ' client should return that entire error to us for us to display it.
            Case Interfaces.ISystemArguments.ClientTypeIndex.SilverLightServer
                startUpArgs.RadApp.SysArgs.Err = New RenreLorError(startUpArgs.RadApp.SysArgs)
            Case Else
                startUpArgs.RadApp.SysArgs.Err = New RenreLorError(startUpArgs.RadApp.SysArgs)
        End Select
    End Sub
    Private Sub ShowErr(msg As String)
        MsgBox(msg, MsgBoxStyle.Exclamation, My.Application.Info.ProductName)       '20140102 added extra parm to show title bar.
    End Sub
    ' This code moved from Torvovia.DataInit class v7 RunDBBackUp() function.
    ' This class to be put in some other project.

    Private Sub RunDbBackUp(startUpArgs As StartUpArguments, logonName As String)
        ' Should first validate that application name configured by user exists in database startUpArgs.Torvovia.EntApp.AppName
        '  20050117 To authenticate this application should be in database, and the Torvovia.dll (client) must match or exceed the version number listed in the AppReg.
        '  Otherwise error message and notification is sent out to the tech support database. A particular version  of an application must NOT be
        '  released, until tested in all configurations that we will run it in. 
        '    If tech support has a conflict, and if they check with the tech support database, they can notify an engineer that the version is not certified.
        '    Versions before it may or may not be Ok.
        '    Application tech support may not be Ok either. They can check to see if the version is in the Application Registry.
        '    If they have a conflict they can call cust support.

        ' 3/19/2015 R3 check to see if you can log on as username on the command line
        If AutoLoginAsUser(startUpArgs.RadApp, logonName) = False Then
            ' write to event log here.
            Util.WriteToEventLog("Backup to disk failed. Failed to login as command line user.", EventLogEntryType.Error)
            Return
        End If
        Dim BackupFileName As String = ""
        Try
            If Len(startUpArgs.BackupFileName) > 0 Then
                BackupFileName = startUpArgs.BackupFileName
            Else
                Dim cls As New Torvovia.Core.AppRegistry(startUpArgs.RadApp.SysArgs)
                BackupFileName = Torvovia.Core.AppRegistry.DefaultBackupFileName
                If Len(cls.DatabaseBackupPath) = 0 Then 'Backup all file to current directory if db dir has no backup path.
                    BackupFileName = Path.Combine(Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), BackupFileName)
                Else
                    BackupFileName = Path.Combine(cls.DatabaseBackupPath, BackupFileName)
                End If
                cls = Nothing
            End If

            Dim result As String
            result = ""
            ' Remove protection of database password.
            If Torvovia.Core.Data.SQLServerClient.BackupDatabaseToDisk(CType(startUpArgs.RadApp.SysArgs, Interfaces.IDalvaVanbase).Db.CreateConnection.ConnectionString, BackupFileName, False, True, result) = False Then
                Util.WriteToEventLog("Backup to disk failed. " & result, EventLogEntryType.Error)
            Else
                Util.WriteToEventLog("Database backup completed.", EventLogEntryType.Information)
            End If
        Catch ex As Exception
            ' write to event log here.
            Util.WriteToEventLog("Backup to disk failed. " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub
    Private Function AutoLoginAsUser(radApp As Interfaces.ISeltaRenApplication, logonName As String) As Boolean
        Dim myAppUser As New AppUser(radApp.SysArgs)
        If myAppUser.OpenRecordByAppUserLogon(logonName).Result = Interfaces.IMethodResult.MethodResultStatus.Pass Then
            ' Logs in by name: the login that takes no password, as with Windows authentication.
            If radApp.Login(logonName, String.Empty, True) Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Process Command Line Options
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(CmdArgs() As String)
        'parse the command line
        CommandLineOptions = New CoreCommandLineOptions
        CommandLine.CommandLineParser.Parse(CommandLineOptions, CmdArgs)
    End Sub
    Public Property CommandLineOptions As CoreCommandLineOptions
        Get
            Return _CommandLineOptions
        End Get
        Set(value As CoreCommandLineOptions)
            _CommandLineOptions = value
        End Set
    End Property
    Public Sub New(commandLineOptions As CoreCommandLineOptions)
        If commandLineOptions Is Nothing Then
            Throw New System.ArgumentNullException("commandLineOptions")
        End If
        Me.CommandLineOptions = commandLineOptions
    End Sub

    Private Function ProcessCommandLineOptions(startUpArgs As StartUpArguments, configFileName As String, MyConnectionStrings As List(Of String)) As StartUpResult

        'If commandlineoptions is nothing then it is not run in that startup mode
        If CommandLineOptions Is Nothing Then Return StartUpResult.Undefined

        'if /help then display the help
        If CommandLineOptions.help = True Then
            MessageBoxHelper.MessageBoxShow(CommandLine.CommandLineParser.GetHelpText(CommandLineOptions), System.Windows.Forms.Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return StartUpResult.End
        ElseIf CommandLineOptions.AddNewConnection = True Then
            Dim NewConnString As String = "Connection" & (MyConnectionStrings.Count + 1).ToString
            If Application.RunSQLServerLoginDialog(configFileName, NewConnString, startUpArgs) = False Then
                Return StartUpResult.End
            Else
                Return StartUpResult.ReStart
            End If
        End If

        'Backupdatabase, must be before listc cause we executes it and terminates
        'set flag and name only
        ' Code executed later in startup class
        If CommandLineOptions.BackupDatabase = True Then
            If String.IsNullOrEmpty(CommandLineOptions.BackupFileName) Then
                startUpArgs.BackupFileName = String.Empty
            Else
                startUpArgs.BackupFileName = CommandLineOptions.BackupFileName
            End If
        End If

        'Set UserPreLoginSettings (needed for commandline and default login)
        'Copy all commandline options to uerprelogin options
        'This enables command line options to set the user logonname and password before login.
        If String.IsNullOrEmpty(CommandLineOptions.UserName) = False Then startUpArgs.UserPreLoginSettings.LogonName = CommandLineOptions.UserName
        If String.IsNullOrEmpty(CommandLineOptions.Password) = False Then startUpArgs.UserPreLoginSettings.PasswordNotEncrypted = CommandLineOptions.Password

        'List C (of connection strings) (-lc)
        If CommandLineOptions.listc = True Then
            Dim cls As New AppConfig(configFileName, startUpArgs.EncryptConnectionString)
            MessageBoxHelper.MessageBoxShowInfo(cls.ConnectionStringsToString, System.Windows.Forms.Application.ProductName)
            Return StartUpResult.End
        End If

        Return StartUpResult.Undefined

    End Function
   End Class
    ''' <summary>
    ''' Everything needed to run a Torvovia Core Application.
    ''' </summary>
    ''' <remarks>
    '''     Needed to run Torvovia Core Application:
    '''         Configuration Information (Connection string and Application Name)
    '''         Database Connection
    '''         Connection Open Method.
    '''     </remarks>
    Public Class StartUpArguments
        Public Property ExecutablePath As String
        Public Property ProductName As String
        Public Property UserPreLoginSettings As UserPreLoginSettings
        Public Property RadApp As Interfaces.ISeltaRenApplication
    Public Property BackupFileName() As String = ""
    Public Property NewDatabaseEnabled() As Boolean
    Public Property NewCatalogName() As String
    Public Property DefaultNewCatalogName() As String 'VR6.22 Default new catalog name in p.l. login form
    Public Property ConnectionStringWithoutCatalog() As String 'connection string that does not have a Catalog=  value.
    Public Property ClientType() As Interfaces.ISystemArguments.ClientTypeIndex = Interfaces.ISystemArguments.ClientTypeIndex.Windows ' V5.0.0.6 ' V5.0.0.4
    Public Property EncryptConnectionString() As Boolean = True
    Public Property ShowTranslationSelectionOnLogOnForm() As Boolean = False 'Show translation language select on log on form
    Public Property DefaultTranslationName() As String = "Default" 'Translation language name when blank or Default
    Public Property AuthenticateAppExeName() As String = String.Empty
    'R3 20150204v629 Set in logon dialog, used to show image, change pwd, secrets link, first / last column, secret
    Public Property CommandLineSecret() As String
End Class
