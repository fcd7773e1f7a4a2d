' Hosts the WinForms side of the application: it builds or receives a core application, hands its
' system arguments to the shared UI helpers, and keeps them for every form it opens. Navigation
' bars are filled with groups whose items carry string keys, and ShowByNavControlItemTag maps
' those same keys back to list forms and actions, so the two sides must stay in step through
' NavControlItemKeys. Events from the core's object-event source refresh the translation cache,
' create objects of this assembly on request, and reuse or open the FTP access log list. A
' constructor must finish before any navigation or event handling, since each of them reads the
' arguments it stores. A shared helper runs a SQL Server login dialog and writes the resulting
' connection string to a config file.
Imports System.Configuration
Imports System.IO
Imports System.Reflection
Imports DevExpress.XtraNavBar
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Configuration
Imports Torvovia.Core
Imports Torvovia.Core.Ftp
Imports Torvovia.Core.Logging
Imports Torvovia.Core.WelteLix
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix
Imports Torvovia.Reporting
Imports Torvovia.WinUI.BaseForms
Imports Torvovia.WinUI.Helpers
Imports Torvovia.WinUI.WelteLix
Imports Torvovia.WinUI.SecurityUI

Public NotInheritable Class Application
    Implements IRadScheduleApp
    Implements ISeltaRenWinApplication

    ''' <summary>
    ''' System arguments taken from the core application in NewCommon; every form, generic list and
    ''' handler below is built from this one reference.
    ''' </summary>
    Private mSysArgs As ISystemArguments

    ''' <summary>
    ''' Shared collection kept in modTorvoviaWin; it is the same for every Application instance.
    ''' </summary>
    Public Shared ReadOnly Property Forms() As FormsCollectionClass
        Get
            Forms = modTorvoviaWin.Forms
        End Get
    End Property

    Public Shared Property FocusedForm() As BaseForm

    Public Shared ReadOnly Property StartupPath() As String
        Get
            StartupPath = System.Windows.Forms.Application.StartupPath()
        End Get
    End Property

    Public Shared ReadOnly Property ProductVersion As String
        Get
            Return System.Windows.Forms.Application.ProductVersion()
        End Get
    End Property

    Public Shared ReadOnly Property ExecutablePath As String
        Get
            Return System.Windows.Forms.Application.ExecutablePath()
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when a connection string was written to ConfigFileName under the chosen
    ''' connection name; cancelling the dialog, asking for a new database without startUpArgs, or
    ''' leaving the new database name empty each return False and write nothing.
    ''' </summary>
    Public Shared Function RunSQLServerLoginDialog(ConfigFileName As String, connectionName As String, startUpArgs As StartUpArguments) As Boolean
        Dim connectString As String = String.Empty

        'create a new sql server login object 
        Dim sqlSvrLogin As New SQLServerLogin() With {.Text = "Enter database connection details for " & System.Windows.Forms.Application.ProductName}

        With sqlSvrLogin
            .ConnectionName = connectionName

            ' When startUpArgs is Nothing the dialog keeps its own NewDatabaseEnabled setting.
            If Not startUpArgs Is Nothing Then
                .NewDatabaseEnabled = startUpArgs.NewDatabaseEnabled
            End If

            .ShowDialog()
            If .Ok Then
                ' A new database needs startUpArgs, because both the catalog name and the
                ' connection string without a catalog are stored on it for later use.
                If .NewDatabaseIsRequired Then
                    If startUpArgs Is Nothing Then
                        MessageBoxHelper.MessageBoxShowErr("Sorry, can not create a new database, startUpArgs is required and was not supplied.", "Connect - Create new database failed.")
                        Return False
                    Else
                        With startUpArgs
                            'get the database name
                            .NewCatalogName = MessageBoxHelper.InputBoxShow("Enter New Database Name", "New Database", .DefaultNewCatalogName, -1, -1)
                            ' An empty name, including one from a cancelled input box, stops here
                            ' before anything is saved.
                            If Len(.NewCatalogName) = 0 Then
                                Return False
                            Else
                                .ConnectionStringWithoutCatalog = sqlSvrLogin.ConnectionString
                                ' The catalog is appended to the dialog's connection string, so a
                                ' ConnectString ending in "...;integrated security=true" with the
                                ' name Sales becomes "...;integrated security=true;initial
                                ' catalog=Sales".
                                connectString = sqlSvrLogin.ConnectString & ";initial catalog=" & .NewCatalogName
                            End If
                        End With
                    End If
                Else
                    connectString = .ConnectString
                End If

                'show dialog for sql login Application Name
                connectionName = .ConnectionName
            Else
                Return False
            End If
        End With
        sqlSvrLogin.Close()
        sqlSvrLogin = Nothing


        'Create the core application.
        Dim coreApp As New CoreApplication()

        'default values to Encrypt and Recordset as standard behaviour
        Dim encryptConnectionString As Boolean = True
        ' Encryption stays on unless startUpArgs is supplied and turns it off.
        If startUpArgs IsNot Nothing Then
            encryptConnectionString = startUpArgs.EncryptConnectionString
        End If

        coreApp.SaveConnectionStringToConfigFile(ConfigFileName, connectionName, connectString, encryptConnectionString)

        RunSQLServerLoginDialog = True
    End Function

    ''' <summary>
    ''' Always returns a LicenseInfo; BusinessName is copied from the dialog only when it closes
    ''' with OK, otherwise the object comes back unfilled.
    ''' </summary>
    Public Function GetLicenceInfo() As LicenseInfo

        Dim licenceDialog = New LicenceDialog()
        Dim licenceInfo = New Torvovia.Core.LicenseInfo()

        licenceDialog.ShowDialog()

        Dim ans As DialogResult = licenceDialog.DialogResult

        If ans = DialogResult.OK Then
            licenceInfo.BusinessName = licenceDialog.BusinessName
        End If

        Return licenceInfo
    End Function

    ''' <summary>
    ''' Opens the reset password form for the given user, built on the stored system arguments.
    ''' </summary>
    Public Sub AppUserResetPasswordShow(AppUserId As Integer)
        Dim form As New AppUserResetPassword(mSysArgs)
        form.OpenForm(AppUserId)
    End Sub

    ''' <summary>
    ''' Passes straight through to the shared flag on WinExceptionManager, so setting it on one
    ''' instance changes it for all.
    ''' </summary>
    Public Property CatchUnhandledExceptions() As Boolean Implements ISeltaRenWinApplication.CatchUnhandledExceptions
        Get
            Return WinExceptionManager.CatchUnhandledErrors
        End Get
        Set
            WinExceptionManager.CatchUnhandledErrors = Value
        End Set
    End Property

    Public Sub AppUserResetPasswordShow(AppUserId As Object)
        Dim form As New AppUserResetPassword(mSysArgs)
        form.OpenForm(AppUserId)
    End Sub


    'object events
    Private WithEvents mObjectEvents As IObjectEvents

    ''' <summary>
    ''' Runs once before the type is first used, so the message enum is registered for translation
    ''' before any instance shows a message.
    ''' </summary>
    Shared Sub New()
        Torvovia.Core.Translation.TranslationUtil.RegisterEnumForMessages(TorvoviaWinUIMessages.OriginalFormSettingsRestored)
    End Sub

    ''' <summary>
    ''' Builds its own core application from the executable's config file and the default database
    ''' of the "dataConfiguration" section, which must be present because DefaultDatabase is read
    ''' from it with no check.
    ''' </summary>
    Public Sub New()
        Dim seltaRenApp As ISeltaRenApplication
        Dim coreAppConfigFile As String
        Dim dbSettings As DatabaseSettings

        'setup core library
        coreAppConfigFile = System.Reflection.Assembly.GetExecutingAssembly().Location & ".config"
        dbSettings = ConfigurationManager.GetSection("dataConfiguration")

        seltaRenApp = New CoreApplication(coreAppConfigFile, dbSettings.DefaultDatabase, True, True)

        Call NewCommon(seltaRenApp)
    End Sub

    ''' <summary>
    ''' Uses a core application the caller has already built, for example when the WinUI is hosted
    ''' by another program.
    ''' </summary>
    Public Sub New(ByRef seltaRenApp As ISeltaRenApplication)
        Call NewCommon(seltaRenApp)
    End Sub

    ''' <summary>
    ''' Shared setup for both constructors; mSysArgs is set first because every later step and every
    ''' handler in the class depends on it.
    ''' </summary>
    Private Sub NewCommon(ByVal seltaRenApp As ISeltaRenApplication)
        mSysArgs = seltaRenApp.SysArgs

        'share the common system arguments with the base form and messageboxHelper
        BaseForm.BaseFormSysArgs = mSysArgs
        MessageBoxHelper.SysArgs = mSysArgs
        RsBaseControl.BaseControlSysArgs = mSysArgs

        ' The module-level form manager and security service are replaced each time an Application
        ' is constructed.
        gRadBaseFormManager = New BaseFormManager(mSysArgs)
        gWinAppUserSecurityService = New WinAppUserSecurityService(seltaRenApp)

        'create the application icon
        If BaseForm.ApplicationIcon Is Nothing Then
            Try
                'Get the application icon and set it on the Generic Form Class
                BaseForm.ApplicationIcon = Drawing.Icon.FromHandle(New Drawing.Bitmap(Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Torvovia.WinUI.Torvovia.ico")).GetHicon)
            Catch ex As Exception
                Throw New ApplicationException("Unable to set the BaseForms.BaseForm.ApplicationIcon", ex)
            End Try
        End If

        'setup additional resources
        BaseForm.MetricsRecorder = mSysArgs.MetricsRecorder

        'set the object events class
        mObjectEvents = mSysArgs.ObjectEvents
        'setup modules to load
        ModulesManifestFileInit()

        'Setup the error collection for the WinUI 
        seltaRenApp.SysArgs.Err = New RenreLorError(seltaRenApp.SysArgs)

        seltaRenApp.SysArgs.CoreWinApp = Me
    End Sub

    ''' <summary>
    ''' Provides access to the ready made core application
    ''' </summary>
    Public ReadOnly Property SysArgs() As ISystemArguments
        Get
            Return mSysArgs
        End Get
    End Property

    ''' <summary>
    ''' Adds a My Settings group with one Change password item; its key is handled in
    ''' ShowByNavControlItemTag by opening the reset password form for the current user.
    ''' </summary>
    Public Sub AddNavControlItemsForLoggedInUser(ByRef NavBarCtrl As NavBarControl, Optional expandAllGroups As Boolean = True)
        Dim navGroup As NavBarGroup
        navGroup = UIHelper.NavBarAddGroup(NavBarCtrl, "My Settings", "MySettings", "nbgMySettings", expandAllGroups)
        UIHelper.NavBarGroupAddItem(navGroup, "Change password", NavControlItemKeys.ChangePassword, "nbgChangePassword")
    End Sub

    ''' <summary>
    ''' Selects which group AddNavControlItemsByGroup builds; Undefined matches no Case there, so it
    ''' adds nothing.
    ''' </summary>
    Public Enum NavBarGroupIndex
        Undefined
        CoreAdmin
        Ftp
        Scheduling
        Security
        CoreTorvoviaOnly
        User
        General
    End Enum

    ''' <summary>
    ''' Each Case adds one group and its items; the second string of every item is the key later
    ''' passed to ShowByNavControlItemTag, for example "Audits" matches NavControlItemKeys.Audits
    ''' and "ApplicationMetrics" matches NavControlItemKeys.Metrics.
    ''' </summary>
    Public Sub AddNavControlItemsByGroup(ByRef navBarCtrl As NavBarControl, groupIndex As NavBarGroupIndex, Optional expandgroup As Boolean = True)


        Dim navGroup As NavBarGroup

        Select Case groupIndex
            Case NavBarGroupIndex.CoreAdmin
                navGroup = UIHelper.NavBarAddGroup(navBarCtrl, "Core Admin", "Core Admin", "nbgCoreAdmin", expandgroup)
                UIHelper.NavBarGroupAddItem(navGroup, "Audit", "Audits", "nbiAudits")
                UIHelper.NavBarGroupAddItem(navGroup, "Audit Actions To Record", "Core.AppObjectAuditActionToRecords", "nbiAppObjectAuditActionToRecords")
                UIHelper.NavBarGroupAddItem(navGroup, "Azure Active Directory Apps", "AzureActiveDirectoryApplications", "nbiAzureActiveDirectoryApplications")
                UIHelper.NavBarGroupAddItem(navGroup, "Computer Registry", "ComputerRegistrys", "nbiComputerRegistrys")
                UIHelper.NavBarGroupAddItem(navGroup, "Core Settings", "CoreSettings", "nbiSettings")
                UIHelper.NavBarGroupAddItem(navGroup, "Error Log", "ErrorLogs", "nbiErrorLogs")
                UIHelper.NavBarGroupAddItem(navGroup, "Metrics Activities", "MetricActivities", "nbiAppMetricsActivity")
                UIHelper.NavBarGroupAddItem(navGroup, "Metrics", "ApplicationMetrics", "nbiAppMetrics")
                UIHelper.NavBarGroupAddItem(navGroup, "Pivot Report Groups", "PivotReportingTemplateGroups", "nbiPivotReportingTemplateGroups")
                UIHelper.NavBarGroupAddItem(navGroup, "Text Tokens", "TextTokens", "nbiTextTokens")
            Case NavBarGroupIndex.Ftp
                navGroup = UIHelper.NavBarAddGroup(navBarCtrl, "FTP", "FTP", "nbgFtp", expandgroup)
                UIHelper.NavBarGroupAddItem(navGroup, "FTP Access", "FTPAccesss", "nbiFTPAccesss")
                UIHelper.NavBarGroupAddItem(navGroup, "FTP Access Run", "FTPAccessRun", "nbiFTPAccessRun")
                ' The key is spelled "FTPAccesssLog" with three s because that is the value of
                ' NavControlItemKeys.FTPAccessLog, which the dispatch compares against.
                UIHelper.NavBarGroupAddItem(navGroup, "FTP Access Log", "FTPAccesssLog", "nbiFTPAccessLog")
            Case NavBarGroupIndex.Scheduling
                navGroup = UIHelper.NavBarAddGroup(navBarCtrl, "Scheduling", "Scheduling", "nbgScheduling", expandgroup)
                UIHelper.NavBarGroupAddItem(navGroup, "Subscriptions", "Subscriptions", "nbiSubscriptions")
                UIHelper.NavBarGroupAddItem(navGroup, "Schedule Processes", "ScheduleProcesses", "nbiScheduleProcesses")
                UIHelper.NavBarGroupAddItem(navGroup, "Schedule Log", "ScheduleLogs", "nbiScheduleLogs")
                UIHelper.NavBarGroupAddItem(navGroup, "Subscriber Query Example", "SubscriberQueryExamples", "nbiSubscriberQueryExamples")
            Case NavBarGroupIndex.Security
                navGroup = UIHelper.NavBarAddGroup(navBarCtrl, "Security", "Security", "nbgObjectSecurity", expandgroup)
                UIHelper.NavBarGroupAddItem(navGroup, "Security Groups", "ObjectSecurityGroups", "nbiObjectSecurityGroups")
                UIHelper.NavBarGroupAddItem(navGroup, "Saved Report Criteria", "SavedReportCriteria", "nbiSavedReportCriteria")
            Case NavBarGroupIndex.CoreTorvoviaOnly
                ' For users who are not Torvovia users this case adds neither the Core Torvovia
                ' Only group nor the Custom Data group.
                If (mSysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser) Then
                    navGroup = UIHelper.NavBarAddGroup(navBarCtrl, "Core Torvovia Only", "Core RadOnly", "nbgCoreRadOnly", expandgroup)
                    UIHelper.NavBarGroupAddItem(navGroup, "Audit Action", "Core.AuditActions", "nbiAuditActions")
                    UIHelper.NavBarGroupAddItem(navGroup, "App Log", "AppLogs", "nbiAppLogs")
                    UIHelper.NavBarGroupAddItem(navGroup, "App Registry", "AppRegistrys", "nbiAppRegistries")
                    UIHelper.NavBarGroupAddItem(navGroup, "Layout Registry", "LayoutRegistry", "nbiLayoutRegistries")
                    UIHelper.NavBarGroupAddItem(navGroup, "Open Forms", "OpenForms", "nbiOpenForms")
                    UIHelper.NavBarGroupAddItem(navGroup, "Purge Table List", "PurgeTableList", "nbiPurgeTableList")
                    UIHelper.NavBarGroupAddItem(navGroup, "Security Map", "ObjectSecurityMaps", "nbiObjectSecurityMaps")
                    UIHelper.NavBarGroupAddItem(navGroup, "Security Objects", "ObjectSecuritys", "nbiObjectSecurities")
                    UIHelper.NavBarGroupAddItem(navGroup, "Sec. to User Group", "AppUserGroupToObjectSecurityGroups", "nbiAppUserGroupToObjectSecurityGroups")
                    UIHelper.NavBarGroupAddItem(navGroup, "Statistic Canvas Layout", "StatisticCanvasLayouts", "nbiStatisticCanvasLayouts")
                    UIHelper.NavBarGroupAddItem(navGroup, "Translatable Controls", NavControlItemKeys.TranslatableControls, "nbiTranslateableControls")
                    UIHelper.NavBarGroupAddItem(navGroup, "Translation Text", NavControlItemKeys.TranslationTexts, "nbiTranslationTexts")
                    UIHelper.NavBarGroupAddItem(navGroup, "Translation Types", NavControlItemKeys.TranslationTypes, "nbiTranslationTypes")

                    ' The Custom Data keys have no Case in ShowByNavControlItemTag, so that method
                    ' returns False for them.
                    navGroup = UIHelper.NavBarAddGroup(navBarCtrl, "Custom Data", "CustomData", "nbgCustomData", expandgroup)
                    UIHelper.NavBarGroupAddItem(navGroup, "Custom Data Table", NavControlItemKeys.CustomDataTables, "nbiCustomDataTables")
                    UIHelper.NavBarGroupAddItem(navGroup, "Delete All Custom Data Tables", NavControlItemKeys.DeleteAllCustomDataTables, "nbiDeleteAllCustomDataTables")
                    UIHelper.NavBarGroupAddItem(navGroup, "Map SQL Data Tables", NavControlItemKeys.MapDataTables, "nbiMapDataTables")
                    UIHelper.NavBarGroupAddItem(navGroup, "Test Form", NavControlItemKeys.CustomDataTestForm, "nbiCustomDataTestForm")
                End If
            Case NavBarGroupIndex.User
                navGroup = UIHelper.NavBarAddGroup(navBarCtrl, "User", "User", "nbgAppUser", expandgroup)
                UIHelper.NavBarGroupAddItem(navGroup, "App Authenticates", "AppAuthenticates", "nbiAppAuthenticates")
                UIHelper.NavBarGroupAddItem(navGroup, "Connections", "AppUserConnections", "nbiAppUserConnections")
                UIHelper.NavBarGroupAddItem(navGroup, "Users", "AppUsers", "nbiAppUsers")
                UIHelper.NavBarGroupAddItem(navGroup, "Groups", "AppUserGroups", "nbiAppUserGroups")
                UIHelper.NavBarGroupAddItem(navGroup, "Registry", "AppUserRegistrys", "nbiAppUserRegistries")
            Case NavBarGroupIndex.General
                navGroup = UIHelper.NavBarAddGroup(navBarCtrl, "General", "RadGeneral", "nbgRadGeneral", expandgroup)
                UIHelper.NavBarGroupAddItem(navGroup, "Login As A Different User", "LoginAsDifferentUser", "nbiLoginAsDiffUser")

        End Select
    End Sub

    ''' <summary>
    ''' Requests every group except Undefined, in the order listed.
    ''' </summary>
    Public Sub AddNavControlItems(ByRef navBarCtrl As NavBarControl, Optional expandAllGroups As Boolean = True)
        'this will add all navbar groups and child items to a navbarcontrol passed, grops could be expanded optionally .
        AddNavControlItemsByGroup(navBarCtrl, NavBarGroupIndex.CoreAdmin, expandAllGroups)
        AddNavControlItemsByGroup(navBarCtrl, NavBarGroupIndex.Ftp, expandAllGroups)
        AddNavControlItemsByGroup(navBarCtrl, NavBarGroupIndex.Scheduling, expandAllGroups)
        AddNavControlItemsByGroup(navBarCtrl, NavBarGroupIndex.Security, expandAllGroups)
        AddNavControlItemsByGroup(navBarCtrl, NavBarGroupIndex.CoreTorvoviaOnly, expandAllGroups)
        AddNavControlItemsByGroup(navBarCtrl, NavBarGroupIndex.User, expandAllGroups)
        AddNavControlItemsByGroup(navBarCtrl, NavBarGroupIndex.General, expandAllGroups)
    End Sub

    ''' <summary>
    ''' Builds navigation items for every non-abstract type in the assembly that defines
    ''' busObjectsApplication's type and implements IRGDataObject, creating one instance of each to
    ''' read its menu attributes.
    ''' </summary>
    Public Shared Sub AddWelteLixNavControlItems(sysArgs As ISystemArguments, busObjectsApplication As Object, navBarCtrl As NavBarControl)
        'get all data list navitems in the assembly on the busObjectsApplication
        Dim rgDataObjectsTypes = busObjectsApplication.GetType().GetTypeInfo().Assembly.DefinedTypes.Where(Function(type) Not type.IsAbstract AndAlso type.ImplementedInterfaces.Any(Function(inter) inter = GetType(IRGDataObject))).ToList()
        Dim args = New Object() {sysArgs}

        For Each datObjType As Type In rgDataObjectsTypes
            ' Each type needs a public constructor that takes the system arguments first;
            ' OptionalParamBinding also accepts constructors with further optional parameters. A
            ' type without such a constructor makes CreateInstance throw and ends the loop.
            Dim rgDataObj As IRGDataObject = DirectCast(Activator.CreateInstance(datObjType, BindingFlags.CreateInstance Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.OptionalParamBinding, Nothing, args, Nothing), IRGDataObject)
            Dim menuAtts As MenuAttributes = rgDataObj.MenuAttribs
            ' Types with no menu attributes are left out of the navigation bar.
            If Not menuAtts Is Nothing Then
                Dim navBarGroup As NavBarGroup = GetWelteLixNavBarGroup(navBarCtrl, menuAtts.MenuGroupName)
                ' The item key is the type name plus "List", so a type named Customer with schema
                ' Sales gets key "CustomerList" and name "RgNbiListSales_Customer".
                UIHelper.NavBarGroupAddItem(navBarGroup, menuAtts.Caption, $"{rgDataObj.GetType().Name}List", $"RgNbiList{menuAtts.SchemaName}_{rgDataObj.GetType().Name}")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds a group by a name built from its caption, or creates and adds it, so every data object
    ''' with the same MenuGroupName shares one group.
    ''' </summary>
    Private Shared Function GetWelteLixNavBarGroup(navBarCtrl As NavBarControl, navBarGroupCaption As String) As NavBarGroup
        ' Spaces are removed from the caption, so "Sales Orders" becomes the key "NbgSalesOrders".
        Dim navBarGroupKey As String = $"Nbg{navBarGroupCaption.Replace(" ", String.Empty)}"
        Dim result As NavBarGroup = navBarCtrl.Groups(navBarGroupKey)

        If result Is Nothing Then
            ' The new group is named with the key so the lookup above finds it on later calls.
            result = New NavBarGroup(navBarGroupCaption)
            result.Name = navBarGroupKey
            navBarCtrl.Groups.Add(result)
        End If

        Return result
    End Function

    Public Sub AddGenericNavControlItems(ByRef NavBarCtrl As NavBarControl, dataObjects As List(Of IDataObject), Optional expandAllGroups As Boolean = True)
    End Sub


    ''' <summary>
    ''' Opens the generic list form for the data object in normal mode and refreshes its grid before
    ''' returning it, so callers can adjust the form or its list control afterwards.
    ''' </summary>
    Private Function ShowGenericList(ByVal datObject As IRGDataObject) As GenericListForm
        ShowGenericList = WelteLix.Generic.ShowListForm(Me, datObject, WelteLix.IGenericListControl.ListFormModeIndex.Normal, 0L, Nothing)
        ShowGenericList.BaseListControl.GridRefresh()
    End Function


    ''' <summary>
    ''' Returns True when the key matched a Case and the form or action ran, including the Test key,
    ''' which does nothing. Unknown strings, keys that are not strings and any exception return
    ''' False; exceptions are shown through the system arguments first.
    ''' </summary>
    Public Function ShowByNavControlItemTag(ByVal Key As Object) As Boolean Implements Torvovia.Interfaces.ISeltaRenWinApplication.ShowByKeyObject
        Try
            If TypeOf Key Is String Then
                Select Case CStr(Key)
                    Case "AppRegistrys"
                        Call New AppRegistryList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case "LayoutRegistry"
                        Call New LayoutRegistryList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.AppAuthenticates
                        Call ShowGenericList(New Torvovia.Core.AppAuthenticate(SysArgs))
                    Case NavControlItemKeys.AppUsers
                        Call New AppUserList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.AppUserConnections
                        Call New AppUserConnectionList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.AppUserGroups
                        Dim form As New AppUserGroupList(mSysArgs)
                        form.OpenForm()
                    Case NavControlItemKeys.AppUserRegistrys
                        Call New AppUserRegistryList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.AppUserToAppUserGroups
                        Call New AppUserToAppUserGroupList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.Audits
                        Call New AuditList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.AuditActions
                        Dim form As New AuditActionList(mSysArgs)
                        form.OpenForm()
                    Case NavControlItemKeys.AppObjectAuditActionToRecords
                        Dim appObjectAuditActionToRecordList As New AppObjectAuditActionToRecordList(mSysArgs)
                        appObjectAuditActionToRecordList.OpenForm()
                    Case NavControlItemKeys.AzureActiveDirectoryApplications
                        Call ShowGenericList(New Torvovia.Core.AzureActiveDirectoryApplication(SysArgs))
                    Case NavControlItemKeys.ComputerRegistrys
                        Call New ComputerRegistryList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.CoreSettings
                        ' Opens the application settings form through ApplicationSettingsLoad.
                        ApplicationSettingsLoad()
                    Case NavControlItemKeys.ErrorLogs
                        Call New ErrorLogList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.FTPAccesss
                        Call ShowGenericList(New Torvovia.Core.FtpAccess(SysArgs))
                    Case NavControlItemKeys.FTPAccessRun
                        ' The FTP processing runs to completion before the log list opens, so the
                        ' list is loaded after this run's work is done.
                        Call New Torvovia.Core.Ftp.FtpFactory(mSysArgs).Process()
                        Call ShowGenericList(New Torvovia.Core.FtpAccessLog(SysArgs))
                    Case NavControlItemKeys.FTPAccessLog

                        Dim appLog As New Torvovia.Core.FtpAccessLog(SysArgs)
                        ' EnforceDelete is set on the data object before the list is built from
                        ' it; multi-select is then set on the returned form.
                        appLog.EnforceDelete = True
                        ShowGenericList(appLog).AllowMultiSelect = True
                    Case NavControlItemKeys.Metrics

                        ' Metrics held by the recorder are saved first, so the list loaded next
                        ' reads them.
                        mSysArgs.MetricsRecorder.SaveMetrics()
                        Dim UIGenericList = ShowGenericList(New Torvovia.Core.ApplicationMetric(SysArgs)).GenericListControl
                        UIGenericList.AllowAdd = False
                        UIGenericList.AllowChange = False
                        ' Grouping and summary are applied only when the grid has columns;
                        ' grouping by Object Name with a Count summary shows a row such as "( 12
                        ' records )" under each object.
                        If UIGenericList.GridView.Columns.Count > 0 Then

                            UIGenericList.GridView.Columns("Object Name").GroupIndex = 0

                            'setup the record count for the object Name group
                            Dim gridGroupSummaryItem1 As New DevExpress.XtraGrid.GridGroupSummaryItem
                            gridGroupSummaryItem1.SummaryType = DevExpress.Data.SummaryItemType.Count
                            gridGroupSummaryItem1.DisplayFormat = "( {0} records )"

                            UIGenericList.GridView.GroupSummary.Add(gridGroupSummaryItem1)

                            'show single group footer for the entire grid
                            UIGenericList.GridView.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways
                        End If
                    Case NavControlItemKeys.PivotReportingTemplateGroups
                        Call ShowGenericList(New Torvovia.Core.PivotReportingTemplateGroup(SysArgs))

                    Case NavControlItemKeys.MetricActivities
                        ShowGenericList(New Torvovia.Core.ApplicationMetricActivity(SysArgs)).GenericListControl.GridEditable = True

                    Case NavControlItemKeys.Subscriptions
                        Call New SubscriptionList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.ScheduleLogs
                        Call New ScheduleLogList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.ScheduleProcesses
                        Call New ScheduleProcessList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.StatisticCanvasLayouts
                        Call New StatisticCanvasLayoutList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.SubscriberQueryExamples
                        Call New SubscriberQueryExampleList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.ObjectSecuritys
                        Call New ObjectSecurityList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.ObjectSecurityGroups
                        Call New ObjectSecurityGroupList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.SavedReportCriteria
                        Call New ReportCriteriaControlFilterArgumentList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.ObjectSecurityMaps
                        Call New ObjectSecurityMapList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()
                    Case NavControlItemKeys.AppUserGroupToObjectSecurityGroups
                        Call New AppUserGroupToObjectSecurityGroupList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()

                    Case NavControlItemKeys.AppLogs
                        Call New AppLogList(mSysArgs) With {.AllowMultiSelect = True}.OpenForm()

                    Case NavControlItemKeys.OpenForms
                        ' One line per open form in the form "Name: Text = caption"; the newline
                        ' is added only between lines, so the message has no leading blank line.
                        Dim sb = New Text.StringBuilder()
                        For Each frm As Form In System.Windows.Forms.Application.OpenForms
                            If (sb.Length > 0) Then
                                sb.Append(vbNewLine)
                            End If
                            sb.Append(frm.Name & ": Text = " & frm.Text)
                        Next
                        MessageBoxHelper.MessageBoxShowInfo(sb.ToString, "Open Forms")
                    Case NavControlItemKeys.TextTokens
                        Call ShowGenericList(New Torvovia.Core.TextToken(SysArgs))
                    Case NavControlItemKeys.TranslatableControls
                        Dim form As New TranslatableControlList(mSysArgs)
                        form.OpenForm()
                    Case NavControlItemKeys.TranslationTexts
                        Dim form As New TranslationTextList(mSysArgs)
                        form.OpenForm()
                    Case NavControlItemKeys.TranslationTypes
                        Dim form As New TranslationTypeList(mSysArgs)
                        form.OpenForm()
                    Case NavControlItemKeys.ImportTranslation
                        ImportTranslationForm.OpenForm(mSysArgs)
                    Case NavControlItemKeys.PurgeTableList
                        Dim form As New PurgeTableList(mSysArgs)
                        form.OpenForm()
                    Case NavControlItemKeys.ChangePassword
                        Call AppUserResetPasswordShow(mSysArgs.AppUserId)
                    Case NavControlItemKeys.Test
                    Case NavControlItemKeys.LoginAsDifferentUser
                        ' Logging in as another user restarts the whole process instead of
                        ' switching user in place.
                        System.Windows.Forms.Application.Restart()

                    Case Else
                        Return False
                End Select

                Return True
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Function

    ''' <summary>
    ''' Points ModulesManifestFile at modules.xml in the startup folder only when that file exists;
    ''' otherwise the property keeps its current value, which is Nothing unless a caller set it.
    ''' </summary>
    Private Sub ModulesManifestFileInit()
        Dim filePath = Path.Combine(System.Windows.Forms.Application.StartupPath(), MODULES_MANIFEST_FILE)
        If (File.Exists(filePath)) Then
            ModulesManifestFile = filePath
        End If
    End Sub

    Private Const MODULES_MANIFEST_FILE As String = "modules.xml"
    Private _ModulesManifestFile As String

    ''' <summary>
    ''' Part of the interface, so a caller can also set the manifest path directly after
    ''' construction.
    ''' </summary>
    Public Property ModulesManifestFile As String Implements ISeltaRenWinApplication.ModulesManifestFile
        Get
            Return _ModulesManifestFile
        End Get
        Set(value As String)
            _ModulesManifestFile = value
        End Set
    End Property

    ''' <summary>
    ''' Opens the settings form built on the stored system arguments.
    ''' </summary>
    Private Sub ApplicationSettingsLoad()
        Dim form As New ApplicationSettingsForm(mSysArgs)
        form.OpenForm(String.Empty, True)
    End Sub

    ''' <summary>
    ''' Any change to a translation text, type or control refreshes the object walker's cache; the
    ''' action and values are not read, and changes to other object types are ignored.
    ''' </summary>
    Private Sub mObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles mObjectEvents.evtObjectChanged
        Select Case ObjectType
            Case "TranslationText", "TranslationType", "TranslatableControl"
                If Not mSysArgs Is Nothing Then
                    mSysArgs.CoreApp.ObjectWalker.RefreshCache()
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Delegates to a RenreLorSchedule built on the stored system arguments.
    ''' </summary>
    Public Sub RunScheduledProcesses(cmdArgs As String()) Implements IRadScheduleApp.RunScheduledProcesses
        'using the schedule run processes checksubscriptions and run schedule processes.

        Dim app As New RenreLorSchedule(mSysArgs)
        app.RunScheduledProcesses()
    End Sub

    Private Sub mObjectEvents_evtRequestObject(assemblyName As String, typeName As String, ByRef eObject As Object) Handles mObjectEvents.evtRequestObject
        ' Only requests naming this assembly are answered; for any other assembly eObject is left
        ' as it was.
        If assemblyName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name Then
            ' The created object must implement IRadProcessObject, or the cast throws back to
            ' whoever raised the event.
            eObject = CType(Activator.CreateInstance(assemblyName, typeName).Unwrap(), IRadProcessObject)
        End If
    End Sub

    ''' <summary>
    ''' Handles UI actions raised by business code; only the "FTPAccessLog" action is recognised and
    ''' other keys are ignored.
    ''' </summary>
    Private Sub mObjectEvents_evtUIAction(sender As Object, actionKey As String, value As Object) Handles mObjectEvents.evtUIAction
        Dim iFTPAccessID As Integer

        'Generic call backs for other classes to perform UI functions 
        'Decoupled as another project may implement the UI AND THE 
        'UI may need to implement call backs for business logic 
        Try
            Select Case actionKey
                Case "FTPAccessLog"
                    Dim FtpAccessLogList As GenericListForm = Nothing
                    If Not value Is Nothing Then
                        ' The value is the FTP access id; when it is Nothing the id stays 0.
                        iFTPAccessID = CInt(value)
                    End If
                    ' An open FtpAccessLogList already showing the same FtpAccessId is reused:
                    ' brought to front and restored if minimized. With id 7, a list filtered on 7
                    ' is reused, while one filtered on 3 is skipped.
                    For Each frm As Form In System.Windows.Forms.Application.OpenForms
                        If frm.Name = "FtpAccessLogList" Then
                            If TypeOf (frm) Is WelteLix.GenericListForm Then
                                Dim FtpAccessLogListTemp = CType(frm, GenericListForm)
                                If CInt(FtpAccessLogListTemp.GenericListControl.GetControlValueByPropertyName("FtpAccessId")) = iFTPAccessID Then
                                    FtpAccessLogListTemp.BringToFront()
                                    If FtpAccessLogListTemp.WindowState = FormWindowState.Minimized Then
                                        FtpAccessLogListTemp.WindowState = FormWindowState.Normal
                                    End If
                                    FtpAccessLogList = FtpAccessLogListTemp
                                    Exit For
                                Else
                                    FtpAccessLogList = Nothing
                                End If
                            End If
                        End If
                    Next

                    ' No matching list was found, so a new FTP access log list is opened.
                    If FtpAccessLogList Is Nothing Then
                        FtpAccessLogList = ShowGenericList(New Torvovia.Core.FtpAccessLog(SysArgs))
                    End If
                    ' The id is written to the list's FtpAccessId control whether the list is new
                    ' or reused, so a new list is filtered to the requested access.
                    FtpAccessLogList.GenericListControl.SetControlValueByPropertyName("FtpAccessId", iFTPAccessID)
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the layout item holding ctrl; nothing happens when ctrl is not a Control,
    ''' when its direct parent is not a LayoutControl, or when the layout has no item for it.
    ''' </summary>
    Public Sub SetLayoutControlItemVisibilityOfControlIfExists(ctrl As Object, visibleValue As Boolean) _
    Implements Torvovia.Interfaces.ISeltaRenWinApplication.SetLayoutControlItemVisibilityOfControlIfExists
        Dim eControl = TryCast(ctrl, Control)

        If eControl IsNot Nothing AndAlso TypeOf (eControl.Parent) Is DevExpress.XtraLayout.LayoutControl Then
            Dim eLayoutControl = CType(eControl.Parent, DevExpress.XtraLayout.LayoutControl)
            Dim eItem = eLayoutControl.GetItemByControl(eControl)
            If eItem IsNot Nothing Then
                ' True maps to Always and False to Never.
                If visibleValue = True Then
                    eItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Else
                    eItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keys shared by the navigation builders and ShowByNavControlItemTag; a value must equal the
    ''' string used when the item was added, and several values differ from their constant names
    ''' (TranslatableControls is "TranslateableControls", Metrics is "ApplicationMetrics"), so
    ''' changing one side requires changing the other.
    ''' </summary>
    Public Class NavControlItemKeys
        Public Const AppRegistry As String = "AppRegistrys"
        Public Const AppUsers As String = "AppUsers"
        Public Const AppAuthenticates As String = "AppAuthenticates"
        Public Const AppUserConnections As String = "AppUserConnections"
        Public Const AppUserGroups As String = "AppUserGroups"
        Public Const AppUserGroupToObjectSecurityGroups As String = "AppUserGroupToObjectSecurityGroups"
        Public Const AppUserRegistrys As String = "AppUserRegistrys"
        Public Const AppUserToAppUserGroups As String = "AppUserToAppUserGroups"
        Public Const ComputerRegistrys As String = "ComputerRegistrys"
        Public Const Audits As String = "Audits"
        Public Const AuditActions As String = "Core.AuditActions"
        Public Const AppObjectAuditActionToRecords As String = "Core.AppObjectAuditActionToRecords"
        Public Const AzureActiveDirectoryApplications As String = "AzureActiveDirectoryApplications"
        Public Const ErrorLogs As String = "ErrorLogs"
        Public Const FTPAccesss As String = "FTPAccesss"
        Public Const FTPAccessRun As String = "FTPAccessRun"
        Public Const FTPAccessLog As String = "FTPAccesssLog"
        Public Const LayoutRegistry As String = "LayoutRegistry"
        Public Const Metrics As String = "ApplicationMetrics"
        Public Const MetricActivities As String = "MetricActivities"
        Public Const PivotReportingTemplateGroups As String = "PivotReportingTemplateGroups"
        Public Const Subscriptions As String = "Subscriptions"
        Public Const ScheduleLogs As String = "ScheduleLogs"
        Public Const ScheduleProcesses As String = "ScheduleProcesses"
        Public Const StatisticCanvasLayouts As String = "StatisticCanvasLayouts"
        Public Const SubscriberQueryExamples As String = "SubscriberQueryExamples"
        Public Const ObjectSecuritys As String = "ObjectSecuritys"
        Public Const ObjectSecurityGroups As String = "ObjectSecurityGroups"
        Public Const SavedReportCriteria As String = "SavedReportCriteria"
        Public Const ObjectSecurityMaps As String = "ObjectSecurityMaps"
        Public Const ObjectSecurityToUserGroups As String = "ObjectSecurityToUserGroups"
        Public Const CoreSettings As String = "CoreSettings"
        Public Const Test As String = "Test"
        Public Const LoginAsDifferentUser As String = "LoginAsDifferentUser"
        Public Const AppLogs As String = "AppLogs"
        Public Const OpenForms As String = "OpenForms"
        Public Const TextTokens As String = "TextTokens"
        Public Const TranslatableControls As String = "TranslateableControls"
        Public Const TranslationTexts As String = "TranslationTexts"
        Public Const TranslationTypes As String = "TranslationTypes"
        Public Const ImportTranslation As String = "ImportTranslation"
        Public Const ChangePassword As String = "ChangePassword"
        Public Const WithDots As String = "WithDots"
        Public Const PurgeTableList As String = "PurgeTableList"
        Public Const PurgeTableTypeList As String = "PurgeTableTypeList"
        Public Const CustomDataTables As String = "CustomDataTables"
        Public Const DeleteAllCustomDataTables As String = "DeleteAllCustomDataTables"
        Public Const MapDataTables As String = "MapDataTables"
        Public Const CustomDataTestForm As String = "CustomDataTestForm"
    End Class

    Public Enum ListFormMode
        Normal
        SelectMode
    End Enum
End Class
