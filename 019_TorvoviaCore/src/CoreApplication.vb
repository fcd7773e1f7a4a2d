' Hosts the application object that ties a client to its SQL Server database, configuration file,
' registries, current user, security and translation. A constructor sets up the shared system
' arguments, reads or decrypts a connection string, opens the database, installs or upgrades the
' core schema from embedded scripts, refreshes cached settings and, when credentials are
' configured, logs a user in. The current user id lives in the cached settings object; setting it
' resynchronises the cached user record, the privilege flags on the system arguments and the
' loaded security objects. Registries, the object walker, services and token manager are created
' on first access and then reused. A region at the end reads the directory through LDAP to list
' users and groups and to mirror them into the application's user, group and membership tables.
Imports System.Runtime.Serialization
Imports System.IO
Imports System.Reflection
Imports System.Drawing

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Configuration
Imports Microsoft.Practices.EnterpriseLibrary.Data.Configuration
Imports System.Data.Common
Imports dalvaVan = Microsoft.Practices.EnterpriseLibrary.Data

Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement

Imports Torvovia.Interfaces
Imports Torvovia.Core.Translation


<DataContract>
Partial Public Class CoreApplication
    Implements ISeltaRenApplication, IExtensibleDataObject
    ''' <summary>
    ''' Two separate lazily created AppRegistry caches: this one backs the private AppRegistry
    ''' property, while mAppRegistry backs the public ApplicationRegistry, so the two properties
    ''' return different instances built from the same system arguments.
    ''' </summary>
    Private _AppRegistry As AppRegistry
    Private mAppRegistry As AppRegistry
    ''' <summary>
    ''' Cached user record behind CurrentAppUser; Login works on it directly through this field once
    ''' CurrentAppUser has created it.
    ''' </summary>
    Private mAppUser As AppUser
    Private mComputerRegistry As ComputerRegistry

	''' <summary>
	''' Names of embedded SQL scripts: the first builds the core schema on a database without it,
	''' the second carries the updates applied by UpdateCoreDataStructureIfNecessary.
	''' </summary>
	Private Const RESOURCE_NAME_NEWDB As String = "Torvovia.Core.CoreNewDb.sql"
	Private Const RESOURCE_NAME_UPDATEDB As String = "Torvovia.Core.CoreUpdate.sql"

	''' <summary>
	''' Key under the CoreDatabase branch that holds the core schema version read and written by
	''' CoreDatabaseVersion.
	''' </summary>
	Public Const REGISTRY_KEY_ModVersion As String = "ModVersion"

    ''' <summary>
    ''' Shared system arguments passed to every business object this class creates; it stays Nothing
    ''' after the parameterless constructor, and several members test for that case.
    ''' </summary>
    Private mSysArgs As ISystemArguments

    Public Class SchemaCaptions
        Public Const Core As String = "Core"
    End Class

    ''' <summary>
    ''' When creating this object you must specify what type of client and pass it in through
    ''' the ClientType parameter.
    ''' </summary>
    ''' <param name="ClientType"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub SystemArgsInit(ClientType As ISystemArguments.ClientTypeIndex)
        ' Reuses an existing arguments object, so a later call changes only the client type and
        ' event hub; the first call creates it bound to this application.
        If mSysArgs Is Nothing Then
            mSysArgs = New SystemArguments(Me)
        End If
        mSysArgs.ClientType = ClientType
        With mSysArgs
            ' Reading GetObjectEvents creates the event hub if needed, which also attaches this
            ' class's WithEvents handlers through mObjectEvents.
            .ObjectEvents = Me.GetObjectEvents
        End With
        ' A shared member: the most recently initialised application's arguments are the ones
        ' record validation uses for the whole process.
        ValidateRecordResult.SysArgs = mSysArgs
    End Sub

    ''' <summary>
    ''' Declared WithEvents so the two handlers at the end of the class receive
    ''' evtRequestListOfIDataObjectNames and evtObjectChanged from whichever instance is assigned
    ''' here.
    ''' </summary>
    Private WithEvents mObjectEvents As ObjectEvents

    Public Property Config() As IAppConfig Implements ISeltaRenApplication.Config
        Get
            Return mConfig
        End Get
        Set(value As IAppConfig)
            mConfig = value
        End Set
    End Property

    Private mConnectionStringSettingName As String

    Public ReadOnly Property GetConnectionStringSettingName As String Implements ISeltaRenApplication.GetConnectionStringSettingName
        Get
            Return mConnectionStringSettingName
        End Get
    End Property

    Private Const CONFIG_SECTION_dataConfiguration As String = "dataConfiguration"
    Private mConfig As IAppConfig

    ''' <summary>
    ''' Machine name passed to every ComputerRegistry read and write; it is filled only when the
    ''' ComputerRegistry property first creates its object.
    ''' </summary>
    Private mComputerRegistryComputerName As String

    ''' <summary>
    ''' Registry branches: Database holds the application's own schema version under Version,
    ''' CoreDatabase holds the core schema version under ModVersion.
    ''' </summary>
    Private Const APP_REGISTRY_DATABASE As String = "Database"
    Private Const CORE_REGISTRY_DATABASE As String = "CoreDatabase"

    ''' <summary>
    ''' Use ReadOnly CurrentAppUser property instead of mAppUser. 
    ''' This is here to be used by derived classes.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CurrentAppUser As IRadUser Implements ISeltaRenApplication.CurrentAppUser
        Get
            ' First access creates the record object in add-new state, so a caller with no
            ' logged-in user gets a blank user rather than Nothing.
            If mAppUser Is Nothing Then
                mAppUser = New AppUser(mSysArgs, Nothing)
                mAppUser.AddNew()
            End If
            With mAppUser
                ' The cached record is resynchronised with AppUserId on every access. Zero or a
                ' negative id gives a blank new record, any other differing id reopens that record,
                ' and a failed open throws rather than returning a stale user.
                If CInt(.ID) <> AppUserId Then
                    If AppUserId <= 0 Then
                        .AddNew()
                    Else
                        Dim MyResult As IMethodResult = .OpenRecord(AppUserId)
                        If MyResult.Result <> IMethodResult.MethodResultStatus.MrOk Then
                            Throw New ApplicationException("Unable to open AppUser record. " & MyResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUser
        End Get
    End Property

    ''' <summary>
    ''' Copied from the configuration only on the config-file NewCommon path; every other
    ''' construction leaves it False.
    ''' </summary>
    Private _AutoDbUpdate As Boolean

    Public ReadOnly Property SecuritySystemId As Constants.SecuritySystemIndex Implements ISeltaRenApplication.SecuritySystemId
        Get
            ' Reads the numeric security system id from the registry and casts it to the enum;
            ' ApplicationRegistry must be an AppRegistry for the outer cast to succeed.
            Return CType(CType(Me.ApplicationRegistry, AppRegistry).SecuritySystemId, Constants.SecuritySystemIndex)
        End Get
    End Property


    ''' <summary>
    ''' Used to implement a notification mechanism to other objects in the application.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetObjectEvents() As IObjectEvents Implements ISeltaRenApplication.GetObjectEvents
        Get
            ' Created once and then shared; assigning the field also attaches this class's event
            ' handlers.
            If mObjectEvents Is Nothing Then
                mObjectEvents = New ObjectEvents
            End If
            Return mObjectEvents
        End Get
    End Property

    Public ReadOnly Property ApplicationRegistry() As IRadAppRegistry Implements ISeltaRenApplication.ApplicationRegistry
        Get
            ' Built from mSysArgs as it is at first access; if mSysArgs is still Nothing then, the
            ' registry is built with Nothing and is not rebuilt later.
            If mAppRegistry Is Nothing Then
                mAppRegistry = New AppRegistry(mSysArgs)
            End If
            Return mAppRegistry
        End Get
    End Property

    Public ReadOnly Property ComputerRegistry() As IRadComputerRegistry Implements ISeltaRenApplication.ComputerRegistry
        Get
            ' The machine name is captured once, when the object is first created, and reused by
            ' the ComputerRegistryGet and ComputerRegistrySet wrappers.
            If Me.mComputerRegistry Is Nothing Then
                mComputerRegistry = New ComputerRegistry(mSysArgs)
                Me.mComputerRegistryComputerName = Environment.MachineName
            End If
            Return mComputerRegistry
        End Get
    End Property

    Public Property DatabaseVersion() As String Implements ISeltaRenApplication.DatabaseVersion
        Get
            ' Application schema version, with 1.0 as the default when the registry has no value.
            Return Me.ApplicationRegistry.GetValue(APP_REGISTRY_DATABASE, "Version", "1.0")
        End Get
        Set(ByVal value As String)
            ApplicationRegistry.SetValue(APP_REGISTRY_DATABASE, "Version", value)
        End Set
    End Property


    Public ReadOnly Property AutoDbUpdate As Boolean Implements ISeltaRenApplication.AutoDbUpdate
        Get
            Return _AutoDbUpdate
        End Get
    End Property

	Public Property CoreDatabaseVersion As String Implements ISeltaRenApplication.CoreDatabaseVersion
		Get
			' With no system arguments (parameterless constructor) there is no registry to read,
			' so the default version is returned instead.
			If CObj(mSysArgs) Is Nothing Then
				Return "1.0"
			Else
				' The value read here is compared with the target version in
				' UpdateCoreDataStructureIfNecessary to decide whether the update script runs.
				Return ApplicationRegistry.GetValue(CORE_REGISTRY_DATABASE, REGISTRY_KEY_ModVersion, "1.0")
			End If
		End Get
		Set(value As String)
			ApplicationRegistry.SetValue(CORE_REGISTRY_DATABASE, REGISTRY_KEY_ModVersion, value)
		End Set
	End Property

	Public Property CoreAppSettings As ISeltaRenAppSettings Implements ISeltaRenApplication.CoreAppSettings
		Get
			Return _CoreAppSettings
		End Get
		Set(value As ISeltaRenAppSettings)
			' Only the concrete CoreAppSettings class is accepted; any other implementation of the
			' interface fails the cast with InvalidCastException.
			_CoreAppSettings = CType(value, CoreAppSettings)
		End Set
	End Property
	''' <summary>
	''' Holds the per-instance runtime state (current user id, flags, last error message) that many
	''' properties below read and write.
	''' </summary>
	Private _CoreAppSettings As New CoreAppSettings

	''' <summary>
	''' Returns user-friendly error message for foreign key constraint errors. 
	''' Intended use is with UI that catches exceptions and needs to produce a nice UI message to a user.
	''' szExceptionMessage = DBClass.CompleteMessage
	''' </summary>
	''' <param name="szExceptionMessage"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function CreateForeignKeyConstraintErrorMessage(ByVal szExceptionMessage As String) As String

		Dim sExceptionMessage As String

		' Splitting on double quotes makes the second piece the constraint name; splitting that on
		' underscores and taking the second part gives the referencing object. For the example
		' message, FK_Z_CompanyId_Z_Company splits into FK, Z, CompanyId, Z, Company, so the text
		' reads 'currently being used in Z(s)'. A message with no quoted name or no underscore
		' raises an index error, and that exception's own message is returned instead; nothing is
		' thrown to the caller.
		Try

			'The DELETE statement conflicted with the SAME TABLE REFERENCE constraint "FK_Z_CompanyId_Z_Company" The conflict occurred in database "Z", table "dbo.Z", column 'CompanyId'. The statement has been terminated
			Dim ErrorMessageSplit() As String = szExceptionMessage.Split(Chr(34))
			Dim ForeignKeyInfoSplit() As String = ErrorMessageSplit(1).Split(Chr(95))

			Dim sReferencingObject As String = ForeignKeyInfoSplit(1)
			sExceptionMessage = String.Format("Unable to permanently delete. This record is currently being used in {0}(s)", sReferencingObject)
		Catch ex As Exception
			sExceptionMessage = ex.Message
		End Try

		Return sExceptionMessage
    End Function

    ''' <summary>
    ''' Sets up only the system arguments; no database, configuration or registry connection is made
    ''' by this constructor.
    ''' </summary>
    Public Sub New(ClientType As ISystemArguments.ClientTypeIndex)

        SystemArgsInit(ClientType)

    End Sub

    ''' <summary>
    ''' Leaves mSysArgs as Nothing; members such as CoreDatabaseVersion, AppUserId and the
    ''' ObjectWalker property check for that case.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Runs once per process before any instance is built, so the core message enum is registered
    ''' before GetEnumMessage is asked for LoginFailedCheckLogonNameOrPassword.
    ''' </summary>
    Shared Sub New()
        'Embedded resources for TorvoviaCoreMessages Enum
        TranslationUtil.RegisterEnumForMessages(TorvoviaCoreMessages.LoginFailedCheckLogonNameOrPassword)
    End Sub

    Public Sub New(ByVal connectionString As String, ByVal isConnectionStringEncrypted As Boolean)
        ' Delegates with setBaseBusinessClass True, so this application's arguments become the
        ' shared default for BaseBusinessClass.
        Me.New(connectionString, isConnectionStringEncrypted, True)
    End Sub

    Public Sub New(ConfigFilePath As String, connectionStringSettingName As String, encryptConnectionString As Boolean)
        Me.New(ConfigFilePath, connectionStringSettingName, encryptConnectionString, True)
    End Sub

    Public Sub New(connectionString As String, isConnectionStringEncrypted As Boolean, setBaseBusinessClass As Boolean)
        ' Len treats Nothing as zero, so both Nothing and an empty string are rejected before
        ' anything is initialised.
        If Len(connectionString) = 0 Then
            Throw New ArgumentNullException("connectionString", "Connection String was not provided.")
        End If

		SystemArgsInit(ISystemArguments.ClientTypeIndex.Unspecified)

		' Decryption comes after the empty check; the decrypted text is what NewCommon checks
		' again and opens.
		If isConnectionStringEncrypted Then
			connectionString = RadEncrypt.SimpleDecrypt(RadEncrypt.EncryptMethodIndex.ConnectionString, connectionString)
		End If

		NewCommon(connectionString, setBaseBusinessClass)

	End Sub

    Public Sub New(ConfigFilePath As String, connectionStringSettingName As String, encryptConnectionString As Boolean, setBaseBusinessClass As Boolean)

        ' Here the system arguments are initialised before the argument check, and an empty name
        ' throws ApplicationException rather than an ArgumentException.
        SystemArgsInit(ISystemArguments.ClientTypeIndex.Unspecified)

        If Len(connectionStringSettingName) = 0 Then
            Throw New ApplicationException("Connection String Name is not specified.")
        End If

        NewCommon(ConfigFilePath, connectionStringSettingName, encryptConnectionString, setBaseBusinessClass)
    End Sub

    Public Shared Function GetConnectionStringFromConfigFile(ByVal exeFile As String, ByVal connectionName As String) As String
        ' Opening the configuration is outside the Try, so a bad exe path throws; only a missing
        ' entry turns into an empty string, because the collection's name indexer returns Nothing
        ' and reading its ConnectionString then fails.
        Dim ConnectionStringsSection As ConnectionStringsSection = ConfigurationManager.OpenExeConfiguration(exeFile).ConnectionStrings
        Try
            Return ConnectionStringsSection.ConnectionStrings(connectionName).ConnectionString
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Public Shared Function GetDecryptedConnectionStringFromConfigFile(ByVal exeFile As String, ByVal connectionName As String) As String
        Dim connString As String = GetConnectionStringFromConfigFile(exeFile, connectionName)
        ' Returning early keeps an empty string away from the decryptor; a missing entry and an
        ' empty entry both give String.Empty.
        If connString.Length = 0 Then Return String.Empty

        Return RadEncrypt.SimpleDecrypt(RadEncrypt.EncryptMethodIndex.ConnectionString, connString)

    End Function

    Public Function GetSystemArguments() As ISystemArguments Implements ISeltaRenApplication.GetSystemArguments
        Return mSysArgs
    End Function

    Public ReadOnly Property SysArgs() As ISystemArguments Implements ISeltaRenApplication.SysArgs
        Get
            Return mSysArgs
        End Get
    End Property

    Private _ExeName As String
    Public ReadOnly Property ExeName As String Implements ISeltaRenApplication.ExeName
        Get
            Return _ExeName
        End Get
    End Property

    Protected Overridable Sub NewCommon(ConfigFilePath As String, ConnectionStringSettingName As String, encryptConnectionString As Boolean, setBaseBusinessClass As Boolean)

        ' The config-file path is taken only when mSysArgs is also an IDalvaVanbase. Otherwise no
        ' connection is opened and no core login happens, but the translator, settings and exe
        ' name are still set.
        If TypeOf mSysArgs Is IDalvaVanbase Then
            ' The AppConfig is kept in Config for the credential and AutoDbUpdate reads below and
            ' for later callers.
            Me.Config = New AppConfig(ConfigFilePath, encryptConnectionString)
            ' The setting name is recorded as the default database name before it is validated; an
            ' empty name then throws SystemException before any connection string is read.
            mszDefaultDatabaseName = ConnectionStringSettingName
            If Len(ConnectionStringSettingName) = 0 Then
                Throw New SystemException("Connection string name has not been supplied.")
            End If
            ' String.Empty is passed as the fallback; an empty result is rejected by the string
            ' overload of NewCommon with ArgumentNullException.
            mszDefaultConnectionString = Me.Config.GetConnectionString(ConnectionStringSettingName, String.Empty)

            ' The database must be open and the core schema in place before the Login below can
            ' read user records.
            NewCommon(mszDefaultConnectionString, setBaseBusinessClass)

            Dim CoreCredential = Me.Config.GetCoreCredentials()
            ' Automatic login happens only when the configuration supplies a non-empty logon name;
            ' it uses password login, not Windows authentication, and its result is not checked
            ' here.
            If CoreCredential.LogonName.Length > 0 Then
                Login(CoreCredential.LogonName, CoreCredential.Password, False)
            End If

            _AutoDbUpdate = Me.Config.AutoDbUpdate

        End If

        ' Sets the module-level translator from the object walker; this line needs mSysArgs to be
        ' set, which every constructor that reaches NewCommon has done.
        gTranslator = mSysArgs.CoreApp.ObjectWalker.Translator

        ' Runs on both branches, so the cached flags reflect the registry even when no config-file
        ' connection was opened.
        CachedSettingsRefresh()

        Try
            Const VSHOST_SUFFIX As String = "vshost."
            ' Strips the debugging host suffix so the name matches the real executable; for
            ' example App.vshost.exe becomes App.exe.
            _ExeName = Replace(Process.GetCurrentProcess.MainModule.ModuleName, VSHOST_SUFFIX, String.Empty)
        Catch
            '_ExeName might throw an exception for Silverlight client.
            _ExeName = "Indeterminable"
        End Try

	End Sub

    Protected mszDefaultConnectionString As String = ""
    ''' <summary>
    ''' Defaults to Primary, the same setting name UpdateMirrorConfigs writes; the config-file
    ''' NewCommon replaces it with the setting name actually used.
    ''' </summary>
    Protected mszDefaultDatabaseName As String = "Primary"
    ''' <summary>
    ''' Core database shared with mSysArgs; InstallCoreDataStructureIfNoneExists and
    ''' ExecuteResourceSqlScript use it, and installation is skipped while it is Nothing.
    ''' </summary>
    Protected mDb As dalvaVan.Database

    Protected Overridable Sub NewCommon(connectionString As String, setBaseBusinessClass As Boolean)

        ' Registers SerializedListHolder in the AppDomain's list of extra types allowed when
        ' DataSet and DataTable data is deserialized, so data holding it can be read back.
        Dim aryAllowedTypes = New Type() {GetType(SerializedListHolder)}  'Array of types allowed to be serialized with the DataTable/DataSet
        AppDomain.CurrentDomain.SetData("System.Data.DataSetDefaultAllowedTypes", aryAllowedTypes)

        ' The check comes after the AppDomain setting, so that setting is applied even when
        ' construction then fails.
        If String.IsNullOrEmpty(connectionString) Then
            Throw New ArgumentNullException("connectionString")
        End If
        mszDefaultConnectionString = connectionString

        ' The cast requires mSysArgs to implement IDalvaVanbase, otherwise InvalidCastException is
        ' thrown. The database is stored on the arguments and in mDb so this class and the data
        ' provider share one object.
        With CType(mSysArgs, IDalvaVanbase)
            .Db = New dalvaVan.Sql.SqlDatabase(mszDefaultConnectionString)
            .Db.CreateConnection()
            mDb = .Db
        End With

        ' The provider is built after Db is set so it sees the database; setBaseBusinessClass
        ' makes these arguments the process-wide default for business objects.
        mSysArgs.DalvaVanProvider = New RadDbDataProvider(mSysArgs)
        If setBaseBusinessClass Then
            BaseBusinessClass.SysArgsCommon = mSysArgs
        End If

        mSysArgs.ObjectEvents = Me.GetObjectEvents
        ' Installation needs mDb set above, otherwise it returns True at once; it must also come
        ' before CachedSettingsRefresh, whose registry reads need the core tables.
        InstallCoreDataStructureIfNoneExists()

        Me.mSysArgs.ObjectEvents = Me.GetObjectEvents

        CachedSettingsRefresh()

        With Me.AppRegistry
            ' A registry flag requests a one-time rewrite of stored user passwords. The flag is
            ' cleared only after success, so a failed update is tried again on the next start;
            ' failures are traced, and shown only in interactive sessions.
            If .PasswordUpdateRequired Then
                Dim macUpdateResult = AppUser.UpdatePasswords(mSysArgs)
                If macUpdateResult.Result <> IMethodResult.MethodResultStatus.MrOk Then
                    Trace.WriteLine("Error updating existing user passwords : " & macUpdateResult.ErrorMessage)
                    If Environment.UserInteractive Then
                        mSysArgs.ShowErr(Me, "Error performing Password security update" & vbCrLf & macUpdateResult.ErrorMessage)
                    End If
                Else
                    .PasswordUpdateRequired = False
                End If
            End If
        End With
    End Sub

	Public Sub CachedSettingsRefresh() Implements ISeltaRenApplication.CachedSettingsRefresh
		' Copies four registry flags into the settings object so later checks read memory instead
		' of the registry; call it again after those registry values change.
		With CType(Me.ApplicationRegistry, AppRegistry)
			_CoreAppSettings.SecurityEnabled = .SecurityEnabled
			_CoreAppSettings.IsAuditing = .AuditingEnabled
            _CoreAppSettings.UserEmailRequired = .UserEmailRequired
            _CoreAppSettings.LDAPAuthenticationEnabled = .LDAPAuthenticationEnabled
        End With

        'Get Audit Actions which need to be recorded
        If _CoreAppSettings.IsAuditing Then
			' The audit list is reloaded only when auditing is on; when it is off the old list
			' stays, but CreateAuditItemForAction returns False before reading it.
			_AuditActionIdsToBeRecorded = New AppObjectAuditActionToRecord(mSysArgs).AuditActionIdsToBeRecorded
		End If

	End Sub

	Public Property RestartRecommended As Boolean Implements ISeltaRenApplication.RestartRecommended
		Get
            RestartRecommended = _CoreAppSettings.RestartRecommended
		End Get
		Set(value As Boolean)
			_CoreAppSettings.RestartRecommended = value
        End Set
    End Property


    Public Overridable ReadOnly Property DefaultConnectionString() As String Implements ISeltaRenApplication.DefaultConnectionString
        Get
            Return mszDefaultConnectionString
        End Get
    End Property

    ''' <summary>
    ''' If true then records are created in the Audit table whenever new 
    ''' IRadAuditableBusinesObject records are added/modified or deleted based on the
    ''' AuditActions.xml configurations file.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsAuditing As Boolean Implements ISeltaRenApplication.IsAuditing
        Get
            Return _CoreAppSettings.IsAuditing
        End Get
    End Property

    ''' <summary>
    ''' List of the specific object actions to be recorded/audited. 
    ''' The list of object actions is loaded up when starting this application 
    ''' and read from the AuditActions XML config file.
    ''' </summary>
    ''' <remarks></remarks>
    Private _AuditActionIdsToBeRecorded As New Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' Determines if action needs to be recorded and if so 
    ''' then an audit record is created.
    ''' </summary>
    ''' <param name="datObject"></param>
    ''' <param name="action"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateAuditItemForAction(ByVal datObject As IRadAuditableBusinessObject, ByVal action As IRadAudit.AuditAction) As Boolean Implements ISeltaRenApplication.CreateAuditItemForAction

        ' When auditing is off nothing is recorded, whatever actions are configured.
        If Not IsAuditing Then Return False

        Dim sObjectName As String = datObject.GetType.Name

        Select Case action
            Case IRadAudit.AuditAction.ModifyRecord
                ' Changes to Audit records themselves are recorded whenever auditing is on,
                ' without consulting the list.
                If sObjectName = "Audit" Then
                    Return True
                End If
        End Select

        ' Keys are the type name, a colon and the action's numeric enum value, since & turns an
        ' enum into its underlying number; for example a Customer object with an action whose
        ' value is 2 looks up Customer:2. Collection key lookup ignores case.
        Dim sKey As String = sObjectName & ":" & action
        Return _AuditActionIdsToBeRecorded.Contains(sKey)
    End Function

    Public Function GetPrimaryConnectionName(ExeFileNameForConfig As String) As String Implements ISeltaRenApplication.GetPrimaryConnectionName
        ' Returns the default database name from the Enterprise Library dataConfiguration section
        ' of the exe's configuration, or an empty string when the section is absent.
        Dim Config As System.Configuration.Configuration = ConfigurationManager.OpenExeConfiguration(ExeFileNameForConfig)

        If Config.Sections.Item(CONFIG_SECTION_dataConfiguration) Is Nothing Then
            Return ""
        Else
            Return CType(Config.Sections.Item(CONFIG_SECTION_dataConfiguration), DatabaseSettings).DefaultDatabase
        End If
    End Function

    Public Function ConfigFileCreatedBecauseNoneExisted(exeFileName As String) As Boolean
        ' The config file is expected at exeFileName plus .config; an existing file is never
        ' overwritten.
        Dim configFile As String = exeFileName & ".config"
        If Not File.Exists(configFile) Then
            Dim resourceName As String = "Torvovia.Core.BlankConfig.xml"
            Using sr As Stream = Me.GetType().Assembly.GetManifestResourceStream(resourceName)
                If sr Is Nothing Then
                    Throw New SystemException("Unable to locate embedded resource: " & resourceName)
                End If
                Using fs As New FileStream(configFile, FileMode.Create, FileAccess.Write)
                    ' Reads the whole embedded resource in one call into a buffer sized from the
                    ' stream length, then writes it out unchanged.
                    Dim byteBuffer() As Byte = New Byte(CInt(sr.Length - 1)) {}
                    sr.Read(byteBuffer, 0, byteBuffer.Length)
                    fs.Write(byteBuffer, 0, byteBuffer.Length)
                    fs.Close()
                End Using
                sr.Close()
            End Using

            ' True only when a file was written; when the file already exists the function ends
            ' without an explicit return and gives False.
            Return True
        End If
    End Function

    Public Function GetListOfConnectionNames(exeFileName As String, showHidden As Boolean) As List(Of String) Implements ISeltaRenApplication.GetListOfConnectionNames
        ' Creating a blank config first means OpenExeConfiguration always has a file to read.
        ConfigFileCreatedBecauseNoneExisted(exeFileName)

        Dim Result As New List(Of String)
        Dim connectionStringSettingsSection As ConnectionStringsSection = ConfigurationManager.OpenExeConfiguration(exeFileName).ConnectionStrings
        For Each connStringSetting As ConnectionStringSettings In connectionStringSettingsSection.ConnectionStrings
            ' LocalSqlServer is skipped, and names containing a dollar sign count as hidden unless
            ' showHidden is set; for example Primary is listed, while Primary$Backup appears only
            ' with showHidden.
            Select Case connStringSetting.Name
                Case "LocalSqlServer"
                Case Else
                    If InStr(connStringSetting.Name, "$") <= 0 OrElse showHidden Then
                        Result.Add(connStringSetting.Name)
                    End If
            End Select
        Next
        Return Result
    End Function

    Public Function ConnectionIsValid(ConnectionStringSettingName As String) As Boolean Implements ISeltaRenApplication.ConnectionIsValid
        Try
            ' The name is resolved through DatabaseFactory, that is, through the running
            ' application's own configuration, not a given file; any failure, including an unknown
            ' name or a refused login, gives False.
            Dim db As dalvaVan.Database = DatabaseFactory.CreateDatabase(ConnectionStringSettingName)
            Using cn As DbConnection = db.CreateConnection
                cn.Open()
                cn.Close()
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Function SaveConnectionStringToConfigFile(ConfigFilePath As String, ConnectionStringSettingName As String, ConnectionString As String, encryptConnectionString As Boolean) As Boolean Implements ISeltaRenApplication.SaveConnectionStringToConfigFile
        ' Reads the file, replaces one connection string and saves it, then applies the same
        ' string to any mirror configs listed under ApplicationVariables Mirror_Configs. True is
        ' returned whenever no exception escapes.
        Dim myAppConfig As New AppConfig(ConfigFilePath, encryptConnectionString)
        myAppConfig.ReadAppConfig()
        myAppConfig.SetConnectionString(ConnectionStringSettingName, ConnectionString)
        myAppConfig.SaveAppConfig()
        UpdateMirrorConfigs(myAppConfig.GetString(IAppConfig.zalbeRexBranchName.ApplicationVariables, "Mirror_Configs", ""), ConnectionString, encryptConnectionString)
        Return True

    End Function

    Private Shared Sub UpdateMirrorConfigs(MirrorConfigs As String, connectString As String, encryptConnectionString As Boolean)
        'Load the Configs
        Dim sSplit() As String
        Dim sx As Integer
        Dim sConfigFile As String
        Dim myConfigFile As FileInfo
        Dim pdConfig As AppConfig
        ' The list is semicolon-separated exe base names resolved against the current directory;
        ' Admin;Reports gives <current directory>\Admin.exe.config and <current
        ' directory>\Reports.exe.config. Missing files are skipped, and each mirror always gets
        ' the Primary setting, whatever name the caller saved.
        If MirrorConfigs <> "" Then
            Try
                sSplit = Split(MirrorConfigs, ";")
                For sx = 0 To UBound(sSplit)
                    sConfigFile = String.Format("{0}\{1}.exe.config", Environment.CurrentDirectory, sSplit(sx))
                    myConfigFile = New FileInfo(sConfigFile)
                    If myConfigFile.Exists = True Then
                        pdConfig = New AppConfig(sConfigFile, encryptConnectionString)
                        pdConfig.SetConnectionString("Primary", connectString)
                        pdConfig.SaveAppConfig()
                    End If
                Next
            Catch ex As Exception
                ' Any failure stops the loop and is rethrown as SystemException carrying only the
                ' inner message; mirror files already saved stay saved.
                Throw New SystemException("Error in UpdateMirrorConfigs, Error: " & ex.Message)
            End Try
        End If
    End Sub

    Public Function ComputerRegistryGetBool(ByVal BranchName As String, ByVal KeyName As String, ByVal bDefault As Boolean) As Boolean Implements ISeltaRenApplication.ComputerRegistryGetBool

        ' Each wrapper evaluates Me.ComputerRegistry before its arguments, so the first access
        ' fills the machine name field before it is passed; values are scoped to this computer's
        ' name.
        Return Me.ComputerRegistry.GetBool(Me.mComputerRegistryComputerName, BranchName, KeyName, bDefault)

    End Function

    Public Function ComputerRegistryGetDouble(ByVal BranchName As String, ByVal KeyName As String, ByVal dblDefault As Double) As Double Implements ISeltaRenApplication.ComputerRegistryGetDouble

        Return Me.ComputerRegistry.GetDouble(Me.mComputerRegistryComputerName, BranchName, KeyName, dblDefault)

    End Function

    Public Function ComputerRegistryGetInt32(ByVal BranchName As String, ByVal KeyName As String, ByVal nDefault As Integer) As Integer Implements ISeltaRenApplication.ComputerRegistryGetInt32

        Return Me.ComputerRegistry.GetInt32(Me.mComputerRegistryComputerName, BranchName, KeyName, nDefault)

    End Function

    Public Sub ComputerRegistrySetBool(ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Boolean) Implements ISeltaRenApplication.ComputerRegistrySetBool

        Me.ComputerRegistry.SetBool(Me.mComputerRegistryComputerName, BranchName, KeyName, Value)

    End Sub

    Public Sub ComputerRegistrySetDouble(ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Double) Implements ISeltaRenApplication.ComputerRegistrySetDouble

        Me.ComputerRegistry.SetDouble(Me.mComputerRegistryComputerName, BranchName, KeyName, Value)

    End Sub

    Public Sub ComputerRegistrySetInt32(ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Integer) Implements ISeltaRenApplication.ComputerRegistrySetInt32

        Me.ComputerRegistry.SetInt32(Me.mComputerRegistryComputerName, BranchName, KeyName, Value)

    End Sub

    Public Overridable Function InstallCoreDataStructureIfNoneExists(connectionString As String) As Boolean Implements ISeltaRenApplication.InstallCoreDataStructureIfNoneExists
        ' Works on a fresh database object for the given connection string rather than mDb, so it
        ' can install into a database other than the one this application opened.
        Dim db As dalvaVan.Database = New dalvaVan.Sql.SqlDatabase(connectionString)
        ' The presence of the [Core].[AppUser] table is the test for an installed core schema;
        ' when it exists only the update step runs.
        If Data.SQLServerClient.TableExists(db, "[Core].[AppUser]") = False Then
            ' The script comes from the assembly of this object's runtime type, so a derived class
            ' in another assembly must embed a resource of the same name. A False result stops
            ' before any update; otherwise the update step decides the result.
            If Not ExecuteResourceSqlScript(db, "", Me.GetType.Assembly, RESOURCE_NAME_NEWDB) Then
                Return False
            End If
        End If
        Return UpdateCoreDataStructureIfNecessary(connectionString)
    End Function

    ''' <summary>
    ''' [virtual]
    ''' Creates/sets up the core data structure.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function InstallCoreDataStructureIfNoneExists() As Boolean Implements ISeltaRenApplication.InstallCoreDataStructureIfNoneExists
        ' Without an opened database there is nothing to install, and that counts as success so
        ' constructors that skip the connection carry on.
        If mDb Is Nothing Then
            Return True
        End If
        If Data.SQLServerClient.TableExists(mDb, "[Core].[AppUser]") = False Then
            If Not ExecuteResourceSqlScript("", Me.GetType.Assembly, RESOURCE_NAME_NEWDB) Then
                Return False
            End If
        End If
        Return UpdateCoreDataStructureIfNecessary()
    End Function

    ''' <summary>
    ''' [virtual]
    ''' Updates the Core data structure if a new version is available.
    ''' </summary>
    ''' <returns>Success or failure.</returns>
    ''' <remarks></remarks>
    Protected Overridable Function UpdateCoreDataStructureIfNecessary() As Boolean
        ' Uses the connection string the application was opened with.
        Return UpdateCoreDataStructureIfNecessary(DefaultConnectionString)
    End Function
    ''' <summary>
    ''' The private interface implementations forward to the overridable methods, so a derived
    ''' class's override is used even when called through the interface.
    ''' </summary>
    Private Function ISeltaRenApplication_UpdateCoreDataStructureIfNecessary() As Boolean Implements ISeltaRenApplication.UpdateCoreDataStructureIfNecessary
        Return Me.UpdateCoreDataStructureIfNecessary()
    End Function

    ''' <summary>
    ''' [virtual]
    ''' Updates the Core data structure if a new version is available.
    ''' </summary>
    ''' <param name="connectionString">ConnectionString</param>
    ''' <returns>Success or failure.</returns>
    ''' <remarks></remarks>
    Protected Overridable Function UpdateCoreDataStructureIfNecessary(connectionString As String) As Boolean

		' CoreDatabaseVersion is read from the application registry; when it already equals the
		' target version the script is not opened. The same version string is passed to the
		' updater below, so the two must change together.
		If CoreDatabaseVersion = "6.617" Then Return True

		Dim assy As Assembly = Me.GetType.Assembly

		' The script comes from the runtime type's assembly; a missing resource gives a null
		' stream, and the StreamReader constructor then throws.
		Using strmReader As StreamReader = New StreamReader(assy.GetManifestResourceStream(RESOURCE_NAME_UPDATEDB))
			UpdateCoreDataStructureIfNecessary = Data.SQLServerClient.UpdateSQLDatabaseFromStreamReader(connectionString, strmReader, True, "6.617")
		End Using

	End Function
    Private Function ISeltaRenApplication_UpdateCoreDataStructureIfNecessary(connectionString As String) As Boolean Implements ISeltaRenApplication.UpdateCoreDataStructureIfNecessary
        Return Me.UpdateCoreDataStructureIfNecessary(connectionString)
    End Function

    Protected Overridable Function ExecuteResourceSqlScript(expectedVersion As String, asm As Assembly, resourceName As String) As Boolean
        ' Runs the script against the database this application opened.
        Return ExecuteResourceSqlScript(mDb, expectedVersion, asm, resourceName)
    End Function

    Protected Overridable Function ExecuteResourceSqlScript(db As Database, expectedVersion As String, asm As Assembly, resourceName As String) As Boolean
        ' A resource that can't be found is skipped without running anything; the method returns
        ' True on every path that returns.
        Using strm As Stream = asm.GetManifestResourceStream(resourceName)
            If Not strm Is Nothing Then
                Using stmReader As StreamReader = New StreamReader(strm)
                    Data.SQLServerClient.ExecuteSQLScriptFromStreamReader(db, stmReader)
                    stmReader.Close()
                End Using
            End If
        End Using

        Return True
    End Function

    ''' <summary>
    ''' Keeps data-contract members this class doesn't know, so they survive a serialization round
    ''' trip.
    ''' </summary>
    Private ExtensionDataObjectValue As ExtensionDataObject
    Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return ExtensionDataObjectValue
        End Get
        Set(ByVal value As ExtensionDataObject)
            ExtensionDataObjectValue = value
        End Set
    End Property

    Public Property ErrorLoggingIsEnabled As Boolean Implements ISeltaRenApplication.ErrorLoggingIsEnabled
		Get
			Return _CoreAppSettings.ErrorLoggingIsEnabled
		End Get
		Set(value As Boolean)
			_CoreAppSettings.ErrorLoggingIsEnabled = value
		End Set
	End Property

	Public Property AutoLogExceptions As Boolean Implements ISeltaRenApplication.AutoLogExceptions
		Get
			Return _CoreAppSettings.AutoLogExceptions
		End Get
		Set(value As Boolean)
			_CoreAppSettings.AutoLogExceptions = value
			' Turning automatic exception logging on also enables error logging; turning it off
			' leaves error logging as it was.
			If value Then
				ErrorLoggingIsEnabled = True
			End If
		End Set
	End Property

	Public Property AppUserId As Integer Implements ISeltaRenApplication.AppUserId
		Get
			Return _CoreAppSettings.AppUserId
		End Get
		Set(value As Integer)
            ' Notes whether the id really changes before storing it; only a change reloads the
            ' security objects below.
            Dim chg As Boolean = _CoreAppSettings.AppUserId <> value
			' The id is stored before the flags are computed because CurrentAppUser compares its
			' record with AppUserId and reopens it to match; a positive id that can't be opened
			' throws from there.
			_CoreAppSettings.AppUserId = value
			If Not CObj(mSysArgs) Is Nothing Then
				With mSysArgs
					' Zero or a negative id means nobody is logged in, so every privilege flag is
					' cleared.
					If value <= 0 Then
						.IsAdminUser = False
						.IsSuperAdminUser = False
						.IsTranslator = False
					Else
						' A user with IsTorvoviaUser set gets both admin and super-admin; any
						' other user takes admin from the record and never gets super-admin.
						If CurrentAppUser.IsTorvoviaUser Then
							.IsAdminUser = True
							.IsSuperAdminUser = True
						Else
							.IsAdminUser = CurrentAppUser.IsAdminUser
							.IsSuperAdminUser = False
						End If
                        .IsTranslator = CurrentAppUser.IsTranslator
                    End If
                End With
                ' And evaluates both sides, so the Security property, and the object walker behind
                ' it, is created even when the id hasn't changed; security objects are loaded only
                ' when security is enabled and the id changed.
                If Security.Enabled And chg Then
                    ObjectWalker.SecurityManager.LoadSecurityObjectsForAppUser(value)
                End If

            End If
        End Set
    End Property


    ''' <summary>
    ''' Logon name of the built-in scheduler account that SchedulerLogin opens or creates.
    ''' </summary>
    Private Const LOGON_NAME_RADSCHEDULER As String = "scheduler"


    ''' <summary>
    ''' Logs scheduler in. If it does not exist then the record is created.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SchedulerLogin() As Boolean Implements ISeltaRenApplication.SchedulerLogin

        ' Errors from any earlier attempt are cleared first, so ReturnErrors reflects this call
        ' only.
        ReturnErrors.Clear()

        Dim MyAppUser As New AppUser(mSysArgs)
        Dim MyResult As IMethodResult = MyAppUser.OpenRecordByAppUserLogon(LOGON_NAME_RADSCHEDULER)
        Select Case MyResult.Result
            ' Only a not-found result creates the account; any other failure from the lookup falls
            ' through to the final check and returns False.
            Case IMethodResult.MethodResultStatus.MrRecordNotFound
                With MyAppUser
                    .AddNew()
                    .AppUserName = "Torvovia Scheduler"
                    .LogonName = LOGON_NAME_RADSCHEDULER
                    .Password = "<scheduler-password>"  'Never need to use this one.
                    .AppUserTypeId = -999
                    .EmailAddress = String.Empty
                    .ActivationGuid = Guid.NewGuid
                    .Activated = True
                    ' Marked protected, as is the group membership made below.
                    .IsProtected = True
                    .UseEnterKeyAsTab = False
                    Dim SaveResult As IMethodResult = .SaveRecord(False)
                    If SaveResult.Result <> IMethodResult.MethodResultStatus.MrOk Then
                        mSysArgs.LogError("Unable to auto-create " & .ClassNameAsWords & " record for " & LOGON_NAME_RADSCHEDULER & ". " & SaveResult.ErrorMessage)
                        Return False
                    End If
                    Dim MyGroup As New AppUserGroup(mSysArgs)
                    ' The Administrators group looked up is the one whose deleted date equals
                    ' Constants.EmptyDateValue; if it isn't found the new account keeps no
                    ' membership and False is returned.
                    MyResult = MyGroup.OpenRecordByAppUserGroupNameDeletedDate("Administrators", Constants.EmptyDateValue)
                    Select Case MyResult.Result
                        Case IMethodResult.MethodResultStatus.MrOk
                        Case IMethodResult.MethodResultStatus.MrRecordNotFound
                            mSysArgs.LogError("Unable to open 'Administrators' app user group record. " & MyResult.ErrorMessage)
                            Return False
                    End Select
                    Dim MyAppUserToAppUserGroup As New AppUserToAppUserGroup(mSysArgs)
                    With MyAppUserToAppUserGroup
                        .AddNew()
                        .AppUserGroupId = CInt(MyGroup.ID)
                        .AppUserId = CInt(MyAppUser.ID)
                        .IsProtected = True
                        SaveResult = .SaveRecord(False)
                        If SaveResult.Result <> IMethodResult.MethodResultStatus.MrOk Then
                            mSysArgs.LogError("Unable to save " & .ClassNameAsWords & " record for " & LOGON_NAME_RADSCHEDULER & "->Administrators. " & SaveResult.ErrorMessage)
                            Return False
                        End If
                    End With
                End With
                ' Reopening by logon name makes MyResult the lookup's result again, so a newly
                ' created account ends in the same Ok check as an existing one.
                MyResult = MyAppUser.OpenRecordByAppUserLogon(LOGON_NAME_RADSCHEDULER)
        End Select
        If MyResult.Result <> IMethodResult.MethodResultStatus.MrOk Then
            Return False
        Else
            ' Setting AppUserId runs the privilege and security updates in its setter.
            AppUserId = CInt(MyAppUser.ID)
            _CoreAppSettings.ErrorMessage = ""
            Return True
		End If
    End Function

    ''' <summary>
    ''' Pass in the hashed password loaded from the database and recieved password
    ''' </summary>
    ''' <param name="password">Passowrd attempt</param>
    ''' <param name="hashedPassword">Password hash</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PasswordIsOkay(password As String, hashedPassword As String) As Boolean Implements ISeltaRenApplication.PasswordIsOkay
        ' Compares the attempt with the stored hash through UserAuthentication; nothing here reads
        ' the database.
        Return UserAuthentication.VerifyPassword(password, hashedPassword)
    End Function

    ''' <summary>
    ''' Allow the user to logon to the application.
    ''' </summary>
    ''' <param name="logonName">User name</param>
    ''' <param name="password">User password</param>
    ''' <returns>True=success, False=failed.</returns>
    ''' <remarks>If the user name and/or password are not correct a messagebox will pop up</remarks>
    Public Function Login(logonName As String, password As String, usingWindowsAuthentication As Boolean) As Boolean Implements ISeltaRenApplication.Login
        Dim MyResult As IMethodResult

        ' Cleared for each attempt; on success it may still receive a warning from the result.
        Me.ReturnErrors.Clear()

        ' With Windows authentication the password argument is not used: the user is accepted once
        ' the logon name opens a record, and the connection record and metrics recorder are then
        ' set up for that user.
        If usingWindowsAuthentication Then
            MyResult = Me.CurrentAppUser.OpenRecordByAppUserLogon(logonName)
            If MyResult.Result <> IMethodResult.MethodResultStatus.MrOk Then
                ReturnErrors.Add(MyResult.ErrorMessage)
                Return False
            Else
                With mAppUser
                    ' mAppUser is the record CurrentAppUser just opened, so setting AppUserId
                    ' finds the ids equal and doesn't reopen it.
                    Me.AppUserId = CInt(.ID)
                    Me.mSysArgs.AppUserId = .ID
                    Me.mSysArgs.AppUserName = .LogonName
                    .AppUserConnection = New AppUserConnection(mSysArgs)
                    .AppUserConnection.UpdateAppUserConnectionForLogin(Me.AppUserId, Environment.MachineName)
                    .MetricsRecorderInit()
                End With
            End If
        Else
            MyResult = Me.CurrentAppUser.Login(logonName, password)
            If MyResult.Result <> IMethodResult.MethodResultStatus.MrOk Then
                ' On failure both ids are reset, which clears privileges. A result carrying an
                ' exception shows the translated generic logon-name-or-password message instead of
                ' the raw error, while ReturnErrors still receives the raw text.
                AppUserId = 0
                SysArgs.AppUserId = 0
                If MyResult.Exception IsNot Nothing Then
                    _CoreAppSettings.ErrorMessage = SysArgs.CoreApp.GetEnumMessage(TorvoviaCoreMessages.LoginFailedCheckLogonNameOrPassword)
                Else
                    _CoreAppSettings.ErrorMessage = MyResult.ErrorMessage
                End If
                ReturnErrors.Add(MyResult.ErrorMessage)
                Return False
            Else
                ' On password success the id is taken from mSysArgs.AppUserId rather than from the
                ' record.
                Me.AppUserId = CInt(mSysArgs.AppUserId)
            End If
        End If

        _CoreAppSettings.ErrorMessage = String.Empty
		' Both successful paths clear the stored error and switch to the translation chosen in the
		' user's registry before adding any warning.
		Call TranslationUtil.SetCurrentTranslation(SysArgs, CoreRegistry.UserReg(Me).TranslationTypeIdToUse)
		If MyResult.WarningMessage.Length > 0 Then
			ReturnErrors.Add(MyResult.WarningMessage)
		End If
		Return True
	End Function

    Public Sub LogOff() Implements ISeltaRenApplication.LogOff
        ' Desktop and IIS clients log off through the data provider and leave AppUserId as it is;
        ' other client types log off an open user record and reset AppUserId to 0, which clears
        ' privileges.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.IIS
                mSysArgs.DalvaVanProvider.LogOff()
            Case Else
                With CurrentAppUser
					If CInt(.ID) > 0 Then
						.LogOff()
					End If
				End With
				AppUserId = 0
		End Select
	End Sub

    ''' <summary>
    ''' One list reused for the object's lifetime; Login and SchedulerLogin clear it, and callers
    ''' read errors and warnings from it after a login call.
    ''' </summary>
    Private _ReturnErrors As New ArrayList
    Public ReadOnly Property ReturnErrors() As ArrayList Implements ISeltaRenApplication.ReturnErrors
        Get
            Return _ReturnErrors
        End Get
    End Property
    ''' <summary>
    ''' Created on first use by the ObjectWalker property; Translator, Security and both Walk
    ''' overloads all go through that property.
    ''' </summary>
    Private _objectWalker As IObjectWalker

	Private Sub mObjectEvents_evtRequestListOfIDataObjectNames(datObjectNames As Microsoft.VisualBasic.Collection) Handles mObjectEvents.evtRequestListOfIDataObjectNames

		' Collects names of types whose immediate base class is named BaseBusinessClass, in the
		' assembly of the method that invoked this handler; classes derived further down are not
		' included, and names are added without keys.
		For Each objType As Type In Reflection.Assembly.GetCallingAssembly.GetTypes
			With objType
				If Not .BaseType Is Nothing Then
					Select Case .BaseType.Name
						Case "BaseBusinessClass"
							datObjectNames.Add(.Name, Nothing, Nothing, Nothing)
					End Select
				End If
			End With
		Next

	End Sub

#If SILVERLIGHT = 0 Then
	Public ReadOnly Property ProductVersion() As String Implements ISeltaRenApplication.ProductVersion
		Get
			Try
				' Product version of the running executable's file; any failure reading the main
				' module gives an empty string.
				Return FileVersionInfo.GetVersionInfo(Process.GetCurrentProcess.MainModule.FileName).ProductVersion
			Catch ex As Exception
				Return String.Empty
			End Try
		End Get
	End Property
#End If

    Public Property CompanyLogo As Image Implements ISeltaRenApplication.CompanyLogo
        Get
            ' The logo is stored as an image in the application registry under a fixed branch and
            ' key.
            Return CType(Me.ApplicationRegistry, AppRegistry).GetImage("Torvovia.Core", "CompanyLogo")
        End Get
        Set(value As Image)
            CType(Me.ApplicationRegistry, AppRegistry).SetImage("Torvovia.Core", "CompanyLogo", value)
        End Set
    End Property

    Public ReadOnly Property DataObjectList() As List(Of IDataObject)
        Get
            Dim result As New List(Of IDataObject)
            ' Finds every concrete class in this assembly that implements IDataObject. Each is
            ' created with mSysArgs, so each needs a public constructor taking that one argument
            ' or Activator throws; only objects with GenericUIEnabled set are returned, and every
            ' read builds new instances.
            Dim l As List(Of Type) = (From t As Type In Reflection.Assembly.GetExecutingAssembly.GetTypes
                                      Where GetType(Torvovia.Interfaces.IDataObject).IsAssignableFrom(t) _
                                      AndAlso t.IsClass _
                                      AndAlso Not t.IsAbstract
                                      Select t).ToList
            For Each Item As Type In l
                Dim o = Activator.CreateInstance(Item, New Object() {mSysArgs})
                If CType(o, IDataObject).GenericUIEnabled Then
                    result.Add(CType(o, IDataObject))
                End If
            Next
            Return result
        End Get
    End Property

    Public Function GetDataObject(dataObjectName As String, sysArgs As ISystemArguments) As IDataObject
        ' dataObjectName must be a name Type.GetType can resolve, assembly-qualified unless the
        ' type is in the calling assembly or mscorlib; an unknown name gives Nothing and
        ' CreateInstance then throws.
        Return CType(Activator.CreateInstance(Type.GetType(dataObjectName), New Object() {sysArgs}), IDataObject)
    End Function

    Public Sub Walk(obj As Object, inheritingName As String) Implements ISeltaRenApplication.Walk
        ' Unlike the other overload, this one doesn't copy AppUserId onto the walker first.
        ObjectWalker.Walk(obj, inheritingName)
    End Sub

    Public Sub Walk(parentTypeName As String, obj As Object) Implements ISeltaRenApplication.Walk
        ' The current user id is copied onto the walker before every walk, so a change of user
        ' since the last walk is carried over.
        ObjectWalker.AppUserId = AppUserId
        ObjectWalker.Walk(parentTypeName, obj)
    End Sub

    Public ReadOnly Property ObjectWalker() As IObjectWalker Implements ISeltaRenApplication.ObjectWalker
        Get
            If _objectWalker Is Nothing Then
                Dim walker As IObjectWalker = New ObjectWalker
                ' A walker built while mSysArgs is Nothing is cached without Init and is not
                ' initialised later. It is cached once initialised, so that another thread
                ' never takes it before its translator is set.
                If Not CObj(mSysArgs) Is Nothing Then
                    walker.Init(mSysArgs)
                End If
                _objectWalker = walker
            End If
            Return _objectWalker
        End Get
    End Property

    Public ReadOnly Property Translator() As IObjectWalkerTranslator Implements ISeltaRenApplication.Translator
        Get
            Return ObjectWalker.Translator
        End Get
    End Property

    Public ReadOnly Property Security() As IObjectWalkerSecurityManager Implements ISeltaRenApplication.Security
        Get
            Return ObjectWalker.SecurityManager
        End Get
    End Property

	Private ReadOnly Property AppRegistry As AppRegistry
		Get
            If _AppRegistry Is Nothing Then _AppRegistry = New AppRegistry(mSysArgs)
            Return _AppRegistry
        End Get
    End Property

    Public ReadOnly Property ServicesDefaultConnectionName As String Implements ISeltaRenApplication.ServicesDefaultConnectionName
        Get
            Return AppRegistry.TorvoviaServicesConnectionStringName
        End Get
    End Property

    Public ReadOnly Property ServicesEnabled As Boolean Implements ISeltaRenApplication.ServicesEnabled
        Get
            Return AppRegistry.TorvoviaServicesEnabled
        End Get
    End Property

    Private _Services As ISeltaRenServices
    Public ReadOnly Property Services As ISeltaRenServices Implements ISeltaRenApplication.Services
        Get
            If _Services Is Nothing Then
                ' The services URL is read once, at first access; later registry changes don't
                ' reach the cached object.
                _Services = New Services(Me.AppRegistry.TorvoviaServicesURL)
            End If
            Return _Services
        End Get
    End Property

    Private _TokenManager As ITokenManager
    Public ReadOnly Property TokenManager As ITokenManager Implements ISeltaRenApplication.TokenManager
        Get
            If _TokenManager Is Nothing Then
                ' Cached for the object's lifetime; evtObjectChanged for TextToken objects
                ' refreshes its data.
                _TokenManager = New Managers.TokenManager(mSysArgs)
            End If
            Return _TokenManager
        End Get
    End Property

    Public Shared Function GetOSName() As String
        ' Uses the version of the operating system the process runs on.
        Return GetOSName(Environment.OSVersion.Version)
    End Function

    Public Shared Function GetOSName(osVersion As Version) As String

        ' Maps a version to a display name: a major above 6 gives Windows major.minor, so 10.0
        ' gives Windows 10.0; 6.2 and above give Windows 8, 6.1 Windows 7, 6.0 Vista; 5.2 and
        ' above give the Server 2003 text, other 5.x XP. Majors below 5 fall through to the
        ' generic text, so 4.0 gives Windows 4.0.
        Select Case osVersion.Major
            Case Is > 6
                Return "Windows " & osVersion.Major.ToString & "." & osVersion.Minor.ToString
            Case 6
                Select Case osVersion.Minor
                    Case Is >= 2
                        Return "Windows 8"
                    Case 1
                        Return "Windows 7"
                    Case 0
                        Return "Windows Vista"
                End Select
            Case 5
                Select Case osVersion.Minor
                    Case Is >= 2
                        Return "Windows Server 2003 (not supported)"
                    Case Else
                        Return "Windows XP (not supported)"
                End Select
        End Select

        Return "Windows " & osVersion.Major.ToString & "." & osVersion.Minor.ToString

    End Function

    Public Function GetEnumMessage(enumValue As [Enum]) As String Implements ISeltaRenApplication.GetEnumMessage
        ' Uses the current translator's translation id; the object walker is created if needed.
        Return GetEnumMessage(Translator.TranslationId, enumValue)
    End Function

    Public Function GetEnumMessage(transTypeId As Integer, enumValue As [Enum]) As String Implements ISeltaRenApplication.GetEnumMessage
        Dim tt As New TranslationText(mSysArgs)
        Return tt.GetEnumMessage(transTypeId, enumValue)
    End Function

    Public Function GetEnumMessageFormatted(enumValue As [Enum], ParamArray args() As Object) As String Implements ISeltaRenApplication.GetEnumMessageFormatted
        Return GetEnumMessageFormatted(Translator.TranslationId, enumValue, args)
    End Function

    Public Function GetEnumMessageFormatted(transTypeId As Integer, enumValue As [Enum], ParamArray args() As Object) As String Implements ISeltaRenApplication.GetEnumMessageFormatted
        ' The translated text is used as a composite format string, so a message '{0} records'
        ' with argument 5 becomes '5 records'; more placeholders than arguments throws
        ' FormatException.
        Dim msg As String = GetEnumMessage(transTypeId, enumValue)
        Return String.Format(msg, args)
    End Function

#Region "LDAP Developer (works with Active Directory"

    Private _LDAPUsersPath As String = String.Empty
    Private _LDAPGroupsPath As String = String.Empty
    Private _LDAPDomainAndPort As String = String.Empty
    ''' <summary>
    ''' Stays zero, meaning no explicit options, unless secure LDAP is configured; zero selects the
    ''' PrincipalContext constructors without an options argument.
    ''' </summary>
    Private Options As ContextOptions
    Public Sub LDAPSettingsReset() Implements ISeltaRenApplication.LDAPSettingsReset
        ' Reloads paths, server and security options from the registry; call it after those
        ' settings change, since LdapInit won't reload once a users path is cached.
        With CType(ApplicationRegistry, AppRegistry)
            _LDAPUsersPath = .LdapUsersPath
            _LDAPGroupsPath = .LdapGroupsPath
            _LDAPDomainAndPort = .LdapDomainNameAndPort
            If .LDAPUseSecure Then
                ' Secure mode asks for Negotiate authentication over SSL; otherwise the options
                ' stay zero.
                Options = ContextOptions.Negotiate Or ContextOptions.SecureSocketLayer
            Else
                Options = CType(0, ContextOptions)
            End If
        End With
    End Sub

    Private Sub LdapInit()
        ' Settings load on first use and whenever the cached users path is empty, so an
        ' installation with no users path configured rereads the registry on every call.
        If _LDAPUsersPath.Length = 0 Then
            LDAPSettingsReset()
        End If
    End Sub

    Private Function GetDomainPrincipalContext(containerValue As String) As PrincipalContext
        Dim container As String
        ' An empty container is passed as Nothing, so no container is given to the context.
        If String.IsNullOrEmpty(containerValue) Then
            container = Nothing
        Else
            container = containerValue
        End If

        ' Four constructors cover the combinations: no server named means the current domain, and
        ' options are passed only when non-zero.
        If String.IsNullOrEmpty(_LDAPDomainAndPort) Then
            If CInt(Options) = 0 Then
                Return New PrincipalContext(ContextType.Domain, Nothing, container)
            Else
                Return New PrincipalContext(ContextType.Domain, Nothing, container, Options)
            End If
        Else
            If CInt(Options) = 0 Then
                Return New PrincipalContext(ContextType.Domain, _LDAPDomainAndPort, container)
            Else
                Return New PrincipalContext(ContextType.Domain, _LDAPDomainAndPort, container, Options)
            End If
        End If
    End Function

    Private Function GetDomainPrincipalContext() As PrincipalContext

        ' Version without a container, used for credential checks; it picks among the same four
        ' cases as the overload above.
        If String.IsNullOrEmpty(_LDAPDomainAndPort) Then
            If CInt(Options) = 0 Then
                Return New PrincipalContext(ContextType.Domain)
            Else
                Return New PrincipalContext(ContextType.Domain, Nothing, String.Empty, Options)
            End If
        Else
            If CInt(Options) = 0 Then
                Return New PrincipalContext(ContextType.Domain, _LDAPDomainAndPort, String.Empty)
            Else
                Return New PrincipalContext(ContextType.Domain, _LDAPDomainAndPort, Nothing, Options)
            End If
        End If
    End Function

    Public Function AuthenticateUsingLDAP(userName As String, password As String) As Boolean Implements ISeltaRenApplication.AuthenticateUsingLDAP
        Dim AuthResult As Boolean
        Call LdapInit()
        ' The context is disposed after the single credential check; the result is what
        ' ValidateCredentials returns for that server and those options.
        Using cntxt As PrincipalContext = GetDomainPrincipalContext()
            AuthResult = cntxt.ValidateCredentials(userName, password)
        End Using
        Return AuthResult
    End Function

    Public Sub CollectLDAPUsersForLDAPGroup(groupSamAccountName As String, ByRef userPrincipals As List(Of Principal), ByRef addedCount As Integer) Implements ISeltaRenApplication.CollectLDAPUsersForLDAPGroup

        ' addedCount counts the users this call adds; a group that is not found adds none.
        addedCount = 0
        ' Groups are looked up under the groups path; this method doesn't call LdapInit itself, so
        ' callers load the LDAP settings first.
        Dim cntxt As PrincipalContext = GetDomainPrincipalContext(_LDAPGroupsPath)
        Dim grp As GroupPrincipal = GroupPrincipal.FindByIdentity(cntxt, groupSamAccountName)
        If Not grp Is Nothing Then
            Dim ps As PrincipalSearchResult(Of Principal) = grp.GetMembers
            For Each prncpl As Principal In ps
                ' Only user members count; nested groups and other principals are skipped, and
                ' their members are not expanded.
                If TypeOf prncpl Is UserPrincipal Then
                    With CType(prncpl, UserPrincipal)
                        ' Enabled is nullable: False skips the user, while True and an unknown
                        ' value both go on to the add step.
                        If Not .Enabled Then
                        Else
                            ' Users already in the shared list, matched by SamAccountName, are not
                            ' added again, so calls for several groups build one list without
                            ' duplicates. For example, a group of three enabled users, one already
                            ' gathered from an earlier group, adds two and sets addedCount to 2.
                            If (From u As Principal In userPrincipals Where u.SamAccountName = prncpl.SamAccountName).SingleOrDefault Is Nothing Then
                                userPrincipals.Add(prncpl)
                                addedCount += 1
                            End If
                        End If
                    End With
                End If
            Next
        End If
    End Sub


    Public Function GetLDAPRootDSEPath() As String Implements ISeltaRenApplication.GetLDAPRootDSEPath

        Call LdapInit()
        ' Create DirectoryEntry object for the RootDSE object using LDAP provider, on the server of
        ' the LDAP settings when they name one.
        Dim myRootDSE As New DirectoryEntry("LDAP://" & If(_LDAPDomainAndPort.Length = 0, "", _LDAPDomainAndPort & "/") & "RootDSE")
        ' Mono's DirectoryEntry reads a root DSE's properties once its Name has been read (before,
        ' it looks for an entry called RootDSE); on Windows reading it changes nothing.
        Dim rootName As String = myRootDSE.Name

        ' Retrieve the default naming context from the RootDSE object.
        ' Note: This name can be used to bind to the default domain container.
        Return myRootDSE.Properties("defaultNamingContext").Value.ToString


    End Function

    Private Function GetLogsFolder() As String
        ' The registry's logs folder wins; an empty value falls back to a Logs folder beside the
        ' application.
        Dim fldr As String = CType(mSysArgs.CoreApp.ApplicationRegistry, AppRegistry).LogsFolder
        If fldr.Length = 0 Then
            fldr = Path.Combine(My.Application.Info.DirectoryPath, "Logs")
        End If
        If Not Directory.Exists(fldr) Then
            ' If the folder can't be created the result is an empty string, which SyncLDAP treats
            ' as no folder, so no log file is written.
            Try
                Directory.CreateDirectory(fldr)
            Catch
                Return String.Empty
            End Try
        End If
        Return fldr
    End Function

    Public Function SyncLDAP(writeToLog As Boolean) As String Implements ISeltaRenApplication.SyncLDAP
        ' Settings are loaded before either step, since CollectLDAPUsersForLDAPGroup relies on
        ' them.
        Call LdapInit()

        Dim sb As New Global.System.Text.StringBuilder
        Try


            If writeToLog Then
                sb.AppendFormat("--- Log started {0:ddd d MMM yyyy  hh:mm:ss tt}{1}", Now, vbCrLf)
            End If
            sb.Append(String.Format("*** Sync LDAP Users ***{0}", vbCrLf))
            ' Users are created and updated before memberships are linked, because
            ' SyncUsersToGroups works from the users flagged as LDAP users.
            sb.Append(SyncLDAPGroupsAndTheirUsers())

            sb.Append(String.Format("{0}{1}*** Link LDAP Users to their groups ***{2}", vbCrLf, vbCrLf, vbCrLf))
            sb.Append(SyncUsersToGroups())
        Catch ex As Exception
            ' An exception in either step is added to the report text instead of being thrown, so
            ' the caller always gets a report; a failure in the first step skips the second.
            sb.Append(ex.ToString)
        End Try
        If writeToLog Then
            sb.AppendFormat("{1}--- Log Ended {0:ddd d MMM yyyy  hh:mm:ss tt}{1}", Now, vbCrLf)
            Dim fldr As String = GetLogsFolder()
            ' The log file is named from the current time to the second and written only when the
            ' folder exists; the returned text is the same report, including the note on where it
            ' was saved.
            If Directory.Exists(fldr) Then
                sb.AppendFormat("Note: Log created as {0}{1}", fldr, vbCrLf)
                File.WriteAllText(Path.Combine(fldr, String.Format("LDAPSync_{0:yyyy_MM_dd__hh_mm_ss}.log", Now)), sb.ToString)
            End If
        End If
        Return sb.ToString
    End Function

    Private Function SyncLDAPGroupsAndTheirUsers() As String
        Dim LDAPGroups As New List(Of GroupPrincipal)
        ' Each application group with a non-empty LDAP account name is expanded into its enabled
        ' directory users, gathered in one list without duplicates; each group's report line gives
        ' how many new principals it contributed.
        Dim appUserGroups As List(Of AppUserGroup) = New AppUserGroup(mSysArgs).ListAsAppUserGroups
        Dim sRes As New System.Text.StringBuilder
        Dim cntxt As PrincipalContext = GetDomainPrincipalContext(_LDAPUsersPath)
        Dim allPrincipals As New List(Of Principal)
        Dim addedCount As Integer
        For Each userGroup As AppUserGroup In appUserGroups
            With userGroup
                If .LdapSamAccountName.Length > 0 Then
                    Call CollectLDAPUsersForLDAPGroup(.LdapSamAccountName, allPrincipals, addedCount)
                    If sRes.Length > 0 Then
                        sRes.Append(vbCrLf)

                    End If

                    sRes.Append(String.Format("{0} user record(s) to be added from {1}.", addedCount, .AppUserGroupName))
                End If
            End With
        Next
        ' The LDAP-flagged users already stored, with a delete column that defaults to True; each
        ' one matched in the directory is set to False, and the rows still True at the end are
        ' users no longer in any mapped group.
        Dim dtAppUser As DataTable = New AppUser(mSysArgs).ListAsDataTableByIsLdapUser(True)
        With dtAppUser
            .Columns.Add(New DataColumn("delete", GetType(Boolean)) With {.DefaultValue = True})
        End With
        Dim sbErrors As New System.Text.StringBuilder
        ' From here on addedCount counts newly created users.
        addedCount = 0
        'loop thru LDAP users to get list of foreseen users and add if new

        Dim newCount As Integer
        Dim MyUser As New AppUser
        Dim result As IMethodResult
        MyUser.SkipPasswordValidation = True
        Dim isNew As Boolean
        Dim ldapPrincipal As UserPrincipal
        For Each foundPrincipal As Principal In allPrincipals
            ldapPrincipal = CType(foundPrincipal, UserPrincipal)
            ' Each directory user is opened by logon name; a failed open is treated as a new user,
            ' and a record is added with the directory GUID as its activation GUID.
            If MyUser.OpenRecordByAppUserLogon(ldapPrincipal.SamAccountName).Result <> IMethodResult.MethodResultStatus.MrOk Then
                MyUser.AddNew()
                MyUser.LogonName = ldapPrincipal.SamAccountName
                MyUser.AppUserTypeId = 2
                MyUser.Activated = True
                MyUser.ActivationGuid = ldapPrincipal.Guid
                isNew = True
            Else
                isNew = False
                ' The listing holds each user's id and name, not its logon name: the user just
                ' opened by logon name is found by its id.
                Dim records() = dtAppUser.Select(String.Format("AppUserId={0}", MyUser.ID))
                If records.Length > 0 Then
                    records(0)("delete") = False
                End If
            End If
            With MyUser
                ' Name, email (when the directory has one) and the LDAP flag are refreshed on new
                ' and existing users alike, so a user created by hand with the same logon name
                ' becomes LDAP-flagged.
                .AppUserName = ldapPrincipal.Name
                If ldapPrincipal.EmailAddress IsNot Nothing Then
                    .EmailAddress = ldapPrincipal.EmailAddress
                End If
                .IsLdapUser = True
                result = .SaveRecord(False)
            End With

            If result.Result <> IMethodResult.MethodResultStatus.MrOk Then
                If sbErrors.Length > 0 Then sbErrors.Append(vbCrLf)
                If isNew Then
                    sbErrors.Append(String.Format("Error adding app user record for logon name= {0}: {1} ", ldapPrincipal.SamAccountName, result.ErrorMessage))
                Else
                    sbErrors.Append(String.Format("Error updating app user record for logon name= {0}: {1} ", ldapPrincipal.SamAccountName, result.ErrorMessage))
                End If
            Else
                ' newCount counts successful saves of existing users and is reported as updated;
                ' addedCount counts successful creations.
                If isNew Then
                    addedCount += 1
                Else
                    newCount += 1
                End If
            End If
        Next

        Dim delCount As Integer
        Dim rows() As DataRow = dtAppUser.Select("delete=True")
        Dim appId As Integer
        ' rows(intX)(0) takes the first column of the listing as the user id. For example, with
        ' stored LDAP users 5 and 7 and only user 5 found in the directory, user 7 is deleted
        ' unless it is protected, giving 1 deleted.
        For intX As Integer = 0 To rows.Length - 1
            appId = CInt(rows(intX)(0))
            If MyUser.OpenRecord(appId).Result = IMethodResult.MethodResultStatus.MrOk Then
                If MyUser.IsProtected Then
                    sbErrors.Append(String.Format("Skipped deleting {0} record for {1} because it is protected.", MyUser.ClassNameAsWords, MyUser.AppUserName))
                Else
                    result = MyUser.DeleteRecord(appId, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.MrOk Then
                        If sbErrors.Length > 0 Then sbErrors.Append(vbCrLf)
                        sbErrors.Append(String.Format("Error deleting {0} record: {1} ", MyUser.ClassNameAsWords, result.ErrorMessage))
                    Else
                        delCount += 1
                    End If
                End If
            End If
        Next
        MyUser = Nothing
        If sbErrors.Length > 0 Then
            sbErrors.Insert(0, String.Format("{0} Errors:{1}", vbCrLf, vbCrLf))
        End If
        If sRes.Length > 0 Then
            sRes.Append(vbCrLf)
        End If
        ' The report gives the per-group lines, then the added, updated and deleted counts, then
        ' any errors under an Errors heading.
        Return String.Format("{0}{1} record(s) added; {2} record(s) updated. {3} record(s) deleted. {4}", sRes.ToString, addedCount, newCount, delCount, sbErrors.ToString)

    End Function

    Public Function GetAllLDAPUsers() As List(Of UserPrincipal) Implements ISeltaRenApplication.GetAllLDAPUsers
        Call LdapInit()
        ' Searches the Users organisational unit beneath the configured users path; an empty
        ' UserPrincipal used as the search filter matches every user there.
        Dim cntxt As PrincipalContext = GetDomainPrincipalContext(String.Format("ou=Users,{0}", _LDAPUsersPath))
        Dim list As List(Of UserPrincipal) = New List(Of UserPrincipal)

        Dim up As New UserPrincipal(cntxt)
        Using prncplSearcher As New PrincipalSearcher(up)
            For Each nextUser As Principal In prncplSearcher.FindAll
                list.Add(CType(nextUser, UserPrincipal))
            Next
        End Using
        Return list
    End Function

    Public Function GetLDAPUsers() As List(Of UserPrincipal) Implements ISeltaRenApplication.GetLDAPUsers
        Call LdapInit()
        Dim LDAPGroups As New List(Of GroupPrincipal)
        Dim appUserGroups As List(Of AppUserGroup) = New AppUserGroup(mSysArgs).ListAsAppUserGroups

        ' Unlike the sync, this includes disabled users. The keyed Collection rejects a second
        ' user with the same SamAccountName by throwing, which is caught so the duplicate is
        ' skipped; keys compare without regard to case.
        Dim cntxt As PrincipalContext = GetDomainPrincipalContext(_LDAPGroupsPath)
        Dim idCol As New Microsoft.VisualBasic.Collection

        Dim allUsers As New List(Of UserPrincipal)
        For Each userGroup As AppUserGroup In appUserGroups
            With userGroup
                If .LdapSamAccountName.Length > 0 Then
                    Dim grp As GroupPrincipal = GroupPrincipal.FindByIdentity(cntxt, .LdapSamAccountName)
                    If grp IsNot Nothing Then
                        Dim ps As PrincipalSearchResult(Of Principal) = grp.GetMembers
                        For Each prncpl As Principal In ps
                            If TypeOf prncpl Is UserPrincipal Then
                                Try
                                    idCol.Add(prncpl, prncpl.SamAccountName, Nothing, Nothing)
                                    allUsers.Add(CType(prncpl, UserPrincipal))
                                Catch

                                End Try
                            End If
                        Next
                    End If
                End If
            End With
        Next


        ' Sorted by display name.
        Return (From aug As UserPrincipal In allUsers Select aug Order By aug.Name).ToList

    End Function

    Public Function GetAllLDAPGroups() As List(Of GroupPrincipal) Implements ISeltaRenApplication.GetAllLDAPGroups
        Dim allGroups As New List(Of GroupPrincipal)
        Call LdapInit()

        Dim cntxt As PrincipalContext = GetDomainPrincipalContext(_LDAPGroupsPath)
        Dim up As New GroupPrincipal(cntxt)
        Dim prncplSearcher As New PrincipalSearcher(up)
        For Each nextprincipal As GroupPrincipal In prncplSearcher.FindAll
            ' Only groups whose GroupScope equals 1 are kept.
            If nextprincipal.GroupScope = 1 Then
                allGroups.Add(nextprincipal)
            End If
        Next
        Return allGroups
    End Function

    Public Function GetLDAPGroups(userName As String) As List(Of GroupPrincipal) Implements ISeltaRenApplication.GetLDAPGroups
        Dim allGroups As New List(Of GroupPrincipal)
        Call LdapInit()
        ' A non-empty userName lists that user's authorization groups, which include groups
        ' reached through nesting, and an unknown user gives an empty list. An empty userName
        ' returns every group under the groups path, as GetAllLDAPGroups does; both branches keep
        ' only GroupScope 1.
        If userName.Length > 0 Then
            Dim cntxt As PrincipalContext = GetDomainPrincipalContext(_LDAPUsersPath)
            Dim up As UserPrincipal = UserPrincipal.FindByIdentity(cntxt, userName)
            If up Is Nothing Then Return allGroups
            Dim ps As PrincipalSearchResult(Of Principal) = up.GetAuthorizationGroups()
            For Each authGroup As Principal In ps
                If TypeOf authGroup Is GroupPrincipal Then
                    If CType(authGroup, GroupPrincipal).GroupScope = 1 Then
                        allGroups.Add(CType(authGroup, GroupPrincipal))
                    End If
                End If
            Next
        Else
            Dim cntxt As PrincipalContext = GetDomainPrincipalContext(_LDAPGroupsPath)
            Dim up As New GroupPrincipal(cntxt)
            Dim prncplSearcher As New PrincipalSearcher(up)
            For Each nextprincipal As GroupPrincipal In prncplSearcher.FindAll
                If nextprincipal.GroupScope = 1 Then
                    allGroups.Add(nextprincipal)
                End If

            Next
        End If
        Return allGroups
    End Function


    Public Function SyncUsersToGroups() As String Implements ISeltaRenApplication.SyncUsersToGroups
        ' For each LDAP-flagged user, compares the directory's groups with the user's stored
        ' memberships: directory groups matched to an application group through LdapSamAccountName
        ' are added when missing, and stored memberships the directory no longer backs are
        ' deleted.
        Dim MyAppUsers As List(Of AppUser) = New AppUser(mSysArgs).ListAsAppUsersByIsLdapUser(True)
        Dim MyAppUserGroup As New AppUserGroup
        Dim result As IMethodResult
        Dim sbErrors As New System.Text.StringBuilder
        Dim newCount, delCount, extCount As Integer
        Dim dtAppUserGroup As DataTable
        Dim rows() As DataRow
        Dim appUserGroups As List(Of GroupPrincipal)
        With New AppUserToAppUserGroup(mSysArgs)
            ' One link object is reused for every add, open and delete; EnforceDelete is set on it
            ' once.
            .EnforceDelete = True
            For Each ldapUser As AppUser In MyAppUsers
                appUserGroups = GetLDAPGroups(ldapUser.LogonName)
                dtAppUserGroup = .ListAsDataTableByAppUserId(CInt(ldapUser.ID))
                ' Every stored membership is marked for deletion until a directory group confirms
                ' it.
                dtAppUserGroup.Columns.Add(New DataColumn("delete", GetType(Boolean)) With {.DefaultValue = True})
                For Each ldapGroup As GroupPrincipal In appUserGroups
                    ' Directory groups with no application group carrying that account name are
                    ' ignored.
                    If MyAppUserGroup.OpenRecordByLdapSamAccountName(ldapGroup.SamAccountName).Result = IMethodResult.MethodResultStatus.MrOk Then
                        rows = dtAppUserGroup.Select(String.Format("AppUserId={0} AND AppUserGroupId={1}", ldapUser.ID, MyAppUserGroup.ID))
                        If rows.Length > 0 Then
                            rows(0)("delete") = False
                            'record already exists.
                            extCount += 1
                        Else
                            .AddNew()
                            .AppUserId = CInt(ldapUser.ID)
                            .AppUserGroupId = CInt(MyAppUserGroup.ID)
                            result = .SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.MrOk Then
                                If sbErrors.Length > 0 Then sbErrors.Append(vbCrLf)
                                sbErrors.Append(String.Format("Error adding {0} record for user = {1} and group = {2}: {3} ", .ClassNameAsWords, ldapUser.LogonName, ldapGroup.SamAccountName, result.ErrorMessage))
                            Else
                                newCount += 1
                            End If
                        End If
                    End If
                Next

                rows = dtAppUserGroup.Select("delete=True")
                For Each row As DataRow In rows
                    ' row(0) is taken as the membership id. Only memberships to groups with an
                    ' LDAP account name are deleted, so links to groups managed inside the
                    ' application survive; a user in mapped group A and unmapped group B who left
                    ' A in the directory loses A only.
                    If .OpenRecord(CType(row(0), Integer)).Result = IMethodResult.MethodResultStatus.MrOk Then
                        If .AppUserGroup.LdapSamAccountName.Length > 0 Then
                            result = .DeleteRecord(.ID, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.MrOk Then
                                If sbErrors.Length > 0 Then sbErrors.Append(vbCrLf)
                                sbErrors.Append(String.Format("Error deleting {0} record: {1} ", .ClassNameAsWords, result.ErrorMessage))
                            Else
                                delCount += 1
                            End If
                        End If
                    End If
                Next
            Next
        End With

        If sbErrors.Length > 0 Then
            sbErrors.Insert(0, String.Format("{0} Errors:{1}", vbCrLf, vbCrLf))
        End If

        ' The report gives added, deleted and already-present membership counts over all users,
        ' followed by any errors.
        Return String.Format("{0} record(s) added; {1} record(s) deleted. {2} existing record(s) found. {3}", newCount, delCount, extCount, sbErrors.ToString)


    End Function

#End Region

    Private Sub mObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles mObjectEvents.evtObjectChanged
        Try
            ' Only TextToken changes are handled, and they refresh the cached token data. Errors
            ' are shown through the system arguments when those exist and are otherwise dropped.
            Select Case ObjectType
                Case "TextToken"
                    Me.TokenManager.RefreshData()
            End Select
        Catch ex As Exception
            If Not CObj(mSysArgs) Is Nothing Then
                mSysArgs.ShowErr(Me, ex)
            End If
        End Try
    End Sub


End Class
