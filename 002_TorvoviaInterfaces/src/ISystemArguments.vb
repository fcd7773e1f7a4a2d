' Declares one object that carries what the rest of the program reads and writes together: the
' application and controller handles, a data provider and an Enterprise Library Database, the
' signed-in user's id, name and role flags, the client type, a server-date lookup, error logging
' and error display. The ClientTypeIndex enum has only three distinct numbers. Every other name in
' it is an alias set equal to one of them, so code can tell Windows, web-service and WCF clients
' apart but never which alias a caller wrote. Error text goes either to logging (LogError,
' LogErrorToFile) or to display (ShowErr), and the display overloads take their style from the
' IRenreLorError type rather than from the ErrorDisplayStyle declared here. The interface fixes no
' call order. Most properties are writable, so each later read returns whatever was assigned last.
Imports System.ComponentModel
Imports System.Data.Common
Imports Torvovia.Interfaces.Metrics
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Implementers must supply a getter and a setter for every plain Property below and only a getter
''' for the ReadOnly ones, so callers holding this interface can read the controller and metrics
''' recorder but not replace them. The nested enums are reached from outside as
''' ISystemArguments.ClientTypeIndex and ISystemArguments.ErrorDisplayStyle.
''' </summary>
Public Interface ISystemArguments
    '-------------------------[ Standard code added to ISystemArguments interface ]
    Enum ClientTypeIndex
        ''' <summary>
        ''' Windows is 0, so an unset ClientType reads as Windows.
        ''' </summary>
        Windows = 0
        ''' <summary>
        ''' Takes 1 by the VB rule that a member with no value is one more than the member before
        ''' it, so every alias below written as = WebServiceClient also stores 1.
        ''' </summary>
        WebServiceClient
        ''' <summary>
        ''' Takes 2 the same way. Both values come from position, so inserting a member between
        ''' Windows and here would renumber them and every alias tied to them, and any 1 or 2 stored
        ''' outside the process would then read as a different type.
        ''' </summary>
        WinCommFoundationClient
        ' Other names callers use for Windows
        Unspecified = Windows
        ' Other names callers use for WebServiceClient
        _Layer = WebServiceClient
        ''' <summary>
        ''' From here on, each name is only another label for 1. ClientType =
        ''' ClientTypeIndex.Activereport is True for any web-service client. ToString or
        ''' Enum.GetName on the value 1 returns one of the hundreds of names that share it, with no
        ''' promise which, so text built from the value cannot show the alias that was set.
        ''' </summary>
        Activereport = WebServiceClient
        acWebServerSelfHost = WebServiceClient
        acWebServerTier = WebServiceClient
        AdminSurrogateClient = WebServiceClient
        Air = WebServiceClient
        AJAX = WebServiceClient
        Android = WebServiceClient
        AndroidClient = WebServiceClient
        AndroidJSON = WebServiceClient
        Anthony = WebServiceClient
        API = WebServiceClient
        ApiClient = WebServiceClient
        App = WebServiceClient
        Application = WebServiceClient
        ApplicationLocal = WebServiceClient
        ApplicationRemote = WebServiceClient
        ApplicationServer = WebServiceClient
        ApplicationServerClientType = WebServiceClient
        ApplicationWebservice = WebServiceClient
        AppServer = WebServiceClient
        AppServerAzureClient = WebServiceClient
        AppServerSide = WebServiceClient
        AppService = WebServiceClient
        ArubaDatabase = WebServiceClient
        AsClient = WebServiceClient
        AsClientMultiDb = WebServiceClient
        ASMX_CLIENT = WebServiceClient
        ASP = WebServiceClient
        AspDotNet = WebServiceClient
        ASPDotNetNonServer = WebServiceClient
        ASPNET = WebServiceClient
        ASPNet5 = WebServiceClient
        ASPNet6 = WebServiceClient
        AspWebServiceClient = WebServiceClient
        AsyncClient = WebServiceClient
        Azure = WebServiceClient
        AzureApi = WebServiceClient
        AzureDatabase = WebServiceClient
        AzureDb = WebServiceClient
        AzureWebService = WebServiceClient
        Backdoor = WebServiceClient
        Browser = WebServiceClient
        BrowserClient = WebServiceClient
        BrowserServer = WebServiceClient
        BusinessClient = WebServiceClient
        BusinessLogic = WebServiceClient
        BusinessLogicRest = WebServiceClient
        BusinessObjectsAPI = WebServiceClient
        BusinessProcessingServer = WebServiceClient
        BusinesTier = WebServiceClient
        Bussiness_Logic_MTS = WebServiceClient
        CAB = WebServiceClient
        CachedWebService = WebServiceClient
        Caller = WebServiceClient
        CASSINI = WebServiceClient
        Catharsis = WebServiceClient
        CEI = WebServiceClient
        Celsius = WebServiceClient
        CeresClient = WebServiceClient
        CF = WebServiceClient
        CL_DESKTOP = WebServiceClient
        CL_UNITTEST = WebServiceClient
        Classic = WebServiceClient
        ''' <summary>
        ''' Select Case on ClientType cannot use two names from the same group, such as Client and
        ''' WebServiceClient, as separate cases. Both are 1, so only the first matching Case branch
        ''' runs and the other is never reached.
        ''' </summary>
        Client = WebServiceClient
        Client_AppServer_REMOTING = WebServiceClient
        CLIENT_HTTP_SERVER = WebServiceClient
        CLIENT_PORTAL = WebServiceClient
        CLIENT_WEB_SERVICE = WebServiceClient
        CLIENT_YODAAPI = WebServiceClient
        ClientCustomer = WebServiceClient
        ClientDataService = WebServiceClient
        ClientDLL = WebServiceClient
        ClientForm = WebServiceClient
        ClientGrower = WebServiceClient
        ClientHandheldApp = WebServiceClient
        ClientHttpRemoting = WebServiceClient
        ClientIsWebApi = WebServiceClient
        ClientLocal = WebServiceClient
        ClientLoopback = WebServiceClient
        ClientMobile = WebServiceClient
        ClientNonVpn = WebServiceClient
        ClientRDA = WebServiceClient
        ClientRemote = WebServiceClient
        ClientServer = WebServiceClient
        ClientServer_NoDatabase = WebServiceClient
        ClientServer_WithDatabase = WebServiceClient
        ClientServerConsole = WebServiceClient
        ClientServerOffline = WebServiceClient
        ClientServerRemotingServer = WebServiceClient
        ClientServerSqlDirect = WebServiceClient
        ClientServerSqlViaWebApi = WebServiceClient
        ClientServerTimebased = WebServiceClient
        ClientService = WebServiceClient
        ClientSide = WebServiceClient
        ClientTCP = WebServiceClient
        ClientThin = WebServiceClient
        ClientType_IIS = WebServiceClient
        ClientType_IISSimulator = WebServiceClient
        ClientTypeDalvaVanProviderService = WebServiceClient
        ClientTypeForms = WebServiceClient
        ClientTypeGeneric = WebServiceClient
        ClientTypeMobile = WebServiceClient
        ClientTypeServer = WebServiceClient
        ClientTypeSoap = WebServiceClient
        ClientTypeTest = WebServiceClient
        ClientTypeWeb = WebServiceClient
        ClientTypeWebservice = WebServiceClient
        ClientTypeWindowsApplication = WebServiceClient
        ClientTypeWindowsService = WebServiceClient
        ClientTypeWpf = WebServiceClient
        ClientWeb = WebServiceClient
        ClientWebFormApp = WebServiceClient
        ClientWebService = WebServiceClient
        ClientWinApp = WebServiceClient
        ''' <summary>
        ''' ClientWindows is 1, the web-service value, not 0, because only Windows and Unspecified
        ''' sit in the 0 group. After ClientType = ClientTypeIndex.ClientWindows, the test
        ''' ClientType = ClientTypeIndex.Windows is False.
        ''' </summary>
        ClientWindows = WebServiceClient
        Cms = WebServiceClient
        Coastline = WebServiceClient
        Combined = WebServiceClient
        COMInterop = WebServiceClient
        Command = WebServiceClient
        COMPACT = WebServiceClient
        Console = WebServiceClient
        CONTROLLER = WebServiceClient
        CoolBlue = WebServiceClient
        CoolStore = WebServiceClient
        CoreServer = WebServiceClient
        CornerStone = WebServiceClient
        CSClientType = WebServiceClient
        CSGeneric = WebServiceClient
        Cssa = WebServiceClient
        CSSData = WebServiceClient
        CT_SERVICE = WebServiceClient
        CT_SYSTEM = WebServiceClient
        ctServerClient = WebServiceClient
        ctServerSide = WebServiceClient
        CustomClient = WebServiceClient
        CustomiseAppServer = WebServiceClient
        DALService = WebServiceClient
        DalvaVan = WebServiceClient
        DalvaVanClient = WebServiceClient
        DalvaVanClients = WebServiceClient
        DalvaVanConnect = WebServiceClient
        DalvaVanGateway = WebServiceClient
        DalvaVanProviderSql = WebServiceClient
        DalvaVanService = WebServiceClient
        DalvaVanServiceWeb = WebServiceClient
        DalvaVanSync = WebServiceClient
        DalvaVanWebClients = WebServiceClient
        Dapper = WebServiceClient
        DapperORM_Web = WebServiceClient
        DapperORM_Win = WebServiceClient
        Data_Logic = WebServiceClient
        data_service = WebServiceClient
        DataExchange = WebServiceClient
        DataServer = WebServiceClient
        DataService = WebServiceClient
        DbClient = WebServiceClient
        Desktop = WebServiceClient
        DesktopApp = WebServiceClient
        DesktopApplication = WebServiceClient
        DesktopClient = WebServiceClient
        DesktopClientSelfHost = WebServiceClient
        Device = WebServiceClient
        Dictionary = WebServiceClient
        Direct = WebServiceClient
        DirectClientApplication = WebServiceClient
        DirectClientType = WebServiceClient
        DirectConnectionType = WebServiceClient
        DirectDBAccess = WebServiceClient
        DirectDBDapper = WebServiceClient
        DirectToDatabase = WebServiceClient
        Dll = WebServiceClient
        dotMorDotWeb = WebServiceClient
        DotNet = WebServiceClient
        DotNetClient = WebServiceClient
        DotNetMobile = WebServiceClient
        DynamicService = WebServiceClient
        eClientAmbit = WebServiceClient
        eClientAURA = WebServiceClient
        ecoAzureServiceLayerBased = WebServiceClient
        ecoServiceBased = WebServiceClient
        eEnterprise = WebServiceClient
        EmbeddedSQL = WebServiceClient
        Enterprise = WebServiceClient
        EntityFramework = WebServiceClient
        EntLib = WebServiceClient
        eRadRestClient = WebServiceClient
        eRadRestClientProxy = WebServiceClient
        eRichClient = WebServiceClient
        eSmallClient = WebServiceClient
        eThinClient = WebServiceClient
        ExternalApply = WebServiceClient
        ExternalClient = WebServiceClient
        fatAsync = WebServiceClient
        FatClient = WebServiceClient
        FatClientDatabaseSave = WebServiceClient
        FatClientJSON = WebServiceClient
        FatDataService = WebServiceClient
        fatMobile = WebServiceClient
        FatServer = WebServiceClient
        FatWeb = WebServiceClient
        FCServerWebClient = WebServiceClient
        FCServerWinClient = WebServiceClient
        FileSystemDBDalvaVanClientCS = WebServiceClient
        FirstTenant = WebServiceClient
        FormClient = WebServiceClient
        Forms = WebServiceClient
        FreshApiTestStub = WebServiceClient
        FreshConnect = WebServiceClient
        FreshCore = WebServiceClient
        FreshPack = WebServiceClient
        FreshPackSoap = WebServiceClient
        FreshPackWeb = WebServiceClient
        FreshPlatform = WebServiceClient
        FreshPlatformApi = WebServiceClient
        FreshPlatformApiSql = WebServiceClient
        FreshPlatformClient = WebServiceClient
        FreshTrackApiSql = WebServiceClient
        FreshWeb = WebServiceClient
        FreshWin = WebServiceClient
        FrushFOB = WebServiceClient
        Generator = WebServiceClient
        GenericClientForm = WebServiceClient
        GenericClientHosted = WebServiceClient
        GenericClientRemote = WebServiceClient
        GenericClientWebBrowser = WebServiceClient
        GenericServer = WebServiceClient
        GnxImplementation = WebServiceClient
        GUIWithWebSvc = WebServiceClient
        Host = WebServiceClient
        HostSetup = WebServiceClient
        HTML5 = WebServiceClient
        Http = WebServiceClient
        Hybrid = WebServiceClient
        IDM = WebServiceClient
        IFCO = WebServiceClient
        iHosted = WebServiceClient
        IIS = WebServiceClient
        Insecure = WebServiceClient
        IntegrationLayer = WebServiceClient
        Internet = WebServiceClient
        InternetAPI = WebServiceClient
        InternetClient = WebServiceClient
        Ios = WebServiceClient
        iOSClient = WebServiceClient
        is360Client = WebServiceClient
        IsAzureClient = WebServiceClient
        IsDesktopClient = WebServiceClient
        iStandAlone = WebServiceClient
        isWRClient = WebServiceClient
        JavaScript = WebServiceClient
        JavaScriptClient = WebServiceClient
        Jquery = WebServiceClient
        JQueryMobile = WebServiceClient
        JQueryUI = WebServiceClient
        JSON = WebServiceClient
        Legacy = WebServiceClient
        Library = WebServiceClient
        LightSwitch = WebServiceClient
        LineApp = WebServiceClient
        Local = WebServiceClient
        LocalCachedDataService = WebServiceClient
        LocalClient = WebServiceClient
        LocalClientSERVERCALLS = WebServiceClient
        LocalDB = WebServiceClient
        LocalService = WebServiceClient
        ManagerPlugin = WebServiceClient
        MidlandOrders = WebServiceClient
        Mirror = WebServiceClient
        Mob = WebServiceClient
        Mobile = WebServiceClient
        MobileApplication = WebServiceClient
        MobileClient = WebServiceClient
        MobileClientServerDb = WebServiceClient
        MobileClientThin = WebServiceClient
        MobileComms = WebServiceClient
        MobileDevice = WebServiceClient
        MobileMarket = WebServiceClient
        MobileUnitsCommunication = WebServiceClient
        MobileWeb = WebServiceClient
        MobileWinappsClient = WebServiceClient
        mobileWS = WebServiceClient
        Mobility = WebServiceClient
        MobiusServer = WebServiceClient
        ModernWeb = WebServiceClient
        mSQL = WebServiceClient
        MSSQLWithDataAccessLayer = WebServiceClient
        MTS = WebServiceClient
        MultiPC_RDSH = WebServiceClient
        MultiTier = WebServiceClient
        MultiTier_Server = WebServiceClient
        MultiTier_Test_Middle_Tier = WebServiceClient
        MultiUser = WebServiceClient
        MultiUserRepSys = WebServiceClient
        MultiUserSoftLoad = WebServiceClient
        MVC = WebServiceClient
        MVC16s = WebServiceClient
        MVC32r = WebServiceClient
        MySql = WebServiceClient
        MySqlClient = WebServiceClient
        NET_MultiTier_SQL = WebServiceClient
        NetClient = WebServiceClient
        NetClientViaRESTAPI = WebServiceClient
        ''' <summary>
        ''' None is 1, so it differs from the unset value 0. A fresh ClientType reads as Windows,
        ''' while one assigned None reads as WebServiceClient.
        ''' </summary>
        None = WebServiceClient
        NonSql = WebServiceClient
        NoService = WebServiceClient
        NotSet = WebServiceClient
        Obsolete_LocalDb = WebServiceClient
        Occasional = WebServiceClient
        OdbcDatasource = WebServiceClient
        OffLine = WebServiceClient
        OfflineClient = WebServiceClient
        Olap = WebServiceClient
        OLE_MultiTier_SQL = WebServiceClient
        Online = WebServiceClient
        OnlineClient = WebServiceClient
        OnPrem = WebServiceClient
        OpenMobile = WebServiceClient
        Other = WebServiceClient
        PC = WebServiceClient
        PcdbServer = WebServiceClient
        PDA = WebServiceClient
        pGSQL = WebServiceClient
        PhoneApp = WebServiceClient
        PhoneClient = WebServiceClient
        PlatformMT = WebServiceClient
        PlatformST = WebServiceClient
        Plugin = WebServiceClient
        PortalClientFacing = WebServiceClient
        PostgresqlServer = WebServiceClient
        PostgreSQLWithDataAccessLayer = WebServiceClient
        ProvidesDalvaVanServices = WebServiceClient
        Proxy = WebServiceClient
        Rad = WebServiceClient
        RadApi = WebServiceClient
        RadApiDesktop = WebServiceClient
        RadApiPrint = WebServiceClient
        RadAttend = WebServiceClient
        RadAttendServer = WebServiceClient
        RadBusinessLogicClient = WebServiceClient
        Radcard = WebServiceClient
        RadCentralDesktop = WebServiceClient
        RadClient = WebServiceClient
        Radcs = WebServiceClient
        RadDesktop = WebServiceClient
        RadFoxDb = WebServiceClient
        RadFoxOra = WebServiceClient
        RadHost = WebServiceClient
        RadMobileClient = WebServiceClient
        RadMXCClient = WebServiceClient
        RadRestApiClient = WebServiceClient
        RadRestApiServer = WebServiceClient
        RadRestClient = WebServiceClient
        RadServer = WebServiceClient
        RadServerClient = WebServiceClient
        RadServerWinForms = WebServiceClient
        RadserverX = WebServiceClient
        RadService = WebServiceClient
        RadSoap = WebServiceClient
        RadSystemsClient = WebServiceClient
        RadTcpServer = WebServiceClient
        RadThick = WebServiceClient
        RadThin = WebServiceClient
        RadWare = WebServiceClient
        RadWeb = WebServiceClient
        RadWebCE = WebServiceClient
        RadWebClient = WebServiceClient
        RadWebFull = WebServiceClient
        RadWebService = WebServiceClient
        RadWebServiceClient = WebServiceClient
        RadWebServices = WebServiceClient
        radWebSite = WebServiceClient
        RadWebspeed = WebServiceClient
        RadWSC = WebServiceClient
        RadWSCSingleTon = WebServiceClient
        rAppWebAPI = WebServiceClient
        rAppWinForms = WebServiceClient
        RAW = WebServiceClient
        RAWXML = WebServiceClient
        rClientForm = WebServiceClient
        rClientRadJSONServer = WebServiceClient
        rClientRadNETServer = WebServiceClient
        rClientScadaServer = WebServiceClient
        rClientTypeWebApi = WebServiceClient
        rClientTypeWinForms = WebServiceClient
        RDP = WebServiceClient
        RDPWithClientDatasets = WebServiceClient
        RDS = WebServiceClient
        reFactorWinUI = WebServiceClient
        Remote = WebServiceClient
        Remote_Web_Client = WebServiceClient
        Remote_Web_ReportServer = WebServiceClient
        Remoteable = WebServiceClient
        RemoteAppServerClient = WebServiceClient
        RemoteClient = WebServiceClient
        RemoteClientFat = WebServiceClient
        RemoteClientThick = WebServiceClient
        RemoteClientThin = WebServiceClient
        RemoteDataContract = WebServiceClient
        RemoteDataServer = WebServiceClient
        RemoteDataService = WebServiceClient
        RemoteHTMLClient = WebServiceClient
        RemotePresentationLayer = WebServiceClient
        RemoteServerApp = WebServiceClient
        RemoteServerAsServer = WebServiceClient
        RemoteWebService = WebServiceClient
        Remoting = WebServiceClient
        RenreLorApi = WebServiceClient
        RenreLorWeb = WebServiceClient
        RenreLorWebProxy = WebServiceClient
        RepSys = WebServiceClient
        Rest = WebServiceClient
        RestApi = WebServiceClient
        RestClient = WebServiceClient
        RESTfulClient = WebServiceClient
        RestFullClient = WebServiceClient
        RestServer = WebServiceClient
        RFIDClient = WebServiceClient
        RFWebService = WebServiceClient
        RFWindowsForm = WebServiceClient
        Rich = WebServiceClient
        RichClientMtier = WebServiceClient
        rMobile = WebServiceClient
        rsWebClient = WebServiceClient
        rsWindowsClient = WebServiceClient
        rSystem = WebServiceClient
        rSystemDH = WebServiceClient
        RWAService = WebServiceClient
        rWeb = WebServiceClient
        rWebService = WebServiceClient
        SaaSApi = WebServiceClient
        SaaSBusinessConnector = WebServiceClient
        SaaSServerConnector = WebServiceClient
        Salient = WebServiceClient
        Samba = WebServiceClient
        Scheduler = WebServiceClient
        Screen = WebServiceClient
        ScudExt = WebServiceClient
        SecureClient = WebServiceClient
        SecureWeb = WebServiceClient
        SeltaRen = WebServiceClient
        Server = WebServiceClient
        ServerArchitecture = WebServiceClient
        ServerBusinessObjects = WebServiceClient
        ServerBusObj = WebServiceClient
        ServerClient = WebServiceClient
        ServerProcessor = WebServiceClient
        ServerSide = WebServiceClient
        ServerStandAlone = WebServiceClient
        Service = WebServiceClient
        Service_Mirror = WebServiceClient
        ServiceClient = WebServiceClient
        Silverlight = WebServiceClient
        Silverlight2 = WebServiceClient
        SilverLightClient = WebServiceClient
        SilverLiteApp = WebServiceClient
        SilverLiteServer = WebServiceClient
        SingleSiteServer = WebServiceClient
        SingleTenant = WebServiceClient
        SingleTierClient = WebServiceClient
        SingleUserClient = WebServiceClient
        SLE = WebServiceClient
        Smart = WebServiceClient
        SmartClient = WebServiceClient
        SmartDeviceClient = WebServiceClient
        SmartPhone = WebServiceClient
        Snapi = WebServiceClient
        SOAAdmin = WebServiceClient
        Soap = WebServiceClient
        SoapClient = WebServiceClient
        SOAThinClient = WebServiceClient
        SocketClient = WebServiceClient
        SoftLoad = WebServiceClient
        SoftwareService = WebServiceClient
        SpeedIB = WebServiceClient
        SqlAzureClient = WebServiceClient
        SQLClient = WebServiceClient
        SQLCLR = WebServiceClient
        SQLDBDalvaVanClientCS = WebServiceClient
        SQLDirect = WebServiceClient
        SqlLite = WebServiceClient
        SqlOdbcServer = WebServiceClient
        SqlServer = WebServiceClient
        SSClientType = WebServiceClient
        Standalone = WebServiceClient
        Standard = WebServiceClient
        Sudap = WebServiceClient
        Sync = WebServiceClient
        System = WebServiceClient
        Tablet = WebServiceClient
        TabletPC = WebServiceClient
        TCPClient = WebServiceClient
        TCPServer = WebServiceClient
        Terminal = WebServiceClient
        TestFramework = WebServiceClient
        TestStub = WebServiceClient
        Thick = WebServiceClient
        ThickClient = WebServiceClient
        Thin = WebServiceClient
        ThinClient = WebServiceClient
        ThinClientWebAPI = WebServiceClient
        ThinClientWebAPIUsingApiControler = WebServiceClient
        ThinDataService = WebServiceClient
        ThinFatClient = WebServiceClient
        ThinSilverlight = WebServiceClient
        ThinTouch = WebServiceClient
        Torvovia = WebServiceClient
        TorvoviaWebService = WebServiceClient
        UIWebService = WebServiceClient
        UIWinForm = WebServiceClient
        UltraThin = WebServiceClient
        ''' <summary>
        ''' Undefined, like NotSet and Unknown, holds 1, so Enum.IsDefined reports it as defined and
        ''' it compares equal to WebServiceClient. Only a number outside 0 to 2, such as CType(7,
        ''' ClientTypeIndex), makes IsDefined return False.
        ''' </summary>
        Undefined = WebServiceClient
        UnitTest = WebServiceClient
        UnitTestClient = WebServiceClient
        Unknown = WebServiceClient
        UseProgrammingInterfaces = WebServiceClient
        Uses_Auth_Provider = WebServiceClient
        UsingLocalhostWebClient = WebServiceClient
        UsingWindowsClient = WebServiceClient
        UWP = WebServiceClient
        UWPMobile = WebServiceClient
        UX = WebServiceClient
        VBClientViaRESTAPI = WebServiceClient
        VBStaff = WebServiceClient
        Virtual = WebServiceClient
        VisualBasic6 = WebServiceClient
        Web = WebServiceClient
        web_service = WebServiceClient
        WebApi = WebServiceClient
        WebApiClient = WebServiceClient
        WebApiRemoteClient = WebServiceClient
        WebApiServer = WebServiceClient
        WebApiService = WebServiceClient
        WebApp = WebServiceClient
        WebApplication = WebServiceClient
        WebAppSvcClient = WebServiceClient
        WebBrowser = WebServiceClient
        WebCalypso = WebServiceClient
        WebClient = WebServiceClient
        WebClientAzure = WebServiceClient
        WebClientDemo = WebServiceClient
        WebClientIIS = WebServiceClient
        WebClientIndex = WebServiceClient
        WebClientLocal = WebServiceClient
        WebClientOnline = WebServiceClient
        WebClientREST = WebServiceClient
        WebClientRPC = WebServiceClient
        WebClients = WebServiceClient
        WebClientViaWebApiService = WebServiceClient
        WebClientWithDataProvider = WebServiceClient
        WebDatasetWin = WebServiceClient
        WebDBForm = WebServiceClient
        WebDesktop = WebServiceClient
        WebDev = WebServiceClient
        WebForm = WebServiceClient
        WebForms = WebServiceClient
        WebHostedApp = WebServiceClient
        WebMobile = WebServiceClient
        WebMtier = WebServiceClient
        WebMvc = WebServiceClient
        WebNonDatabase = WebServiceClient
        WebPDA = WebServiceClient
        WebServer = WebServiceClient
        WebServerSide = WebServiceClient
        WebService = WebServiceClient
        WebServiceBusObj = WebServiceClient
        WebServiceClass = WebServiceClient
        WebserviceDataProvider = WebServiceClient
        WebServices = WebServiceClient
        WebServicesApi = WebServiceClient
        WebServicesClient = WebServiceClient
        WebServiceServer = WebServiceClient
        WebServiceSQL = WebServiceClient
        WebSiteClass = WebServiceClient
        WebStudio = WebServiceClient
        WebSvc = WebServiceClient
        WebX = WebServiceClient
        WeldeMex = WebServiceClient
        WeldeMexDesktopLib = WebServiceClient
        WeldeMexWebLib = WebServiceClient
        ''' <summary>
        ''' Win and the other Windows-like names in this group (WinForms, WindowsForms, WindowsApp
        ''' and so on) all evaluate to 1; the Windows-named members holding 0 are only Windows and
        ''' Unspecified.
        ''' </summary>
        Win = WebServiceClient
        Win32Client = WebServiceClient
        WinApp = WebServiceClient
        WinApplication = WebServiceClient
        WinApplicationServer = WebServiceClient
        WinAuiClient = WebServiceClient
        Wince = WebServiceClient
        WinCETaskClient = WebServiceClient
        WinClient = WebServiceClient
        WinClientConnectedToWebServiceDirect = WebServiceClient
        WinClientConnectedToWebServiceViaProxy = WebServiceClient
        WINDOWS_DALVAVANPROVIDER = WebServiceClient
        Windows_Service_Layer = WebServiceClient
        WindowsAccessRights = WebServiceClient
        WindowsApp = WebServiceClient
        WindowsApplication = WebServiceClient
        ''' <summary>
        ''' Enum.Parse(GetType(ClientTypeIndex), "WindowsClient") returns 1, so any text that names
        ''' a client type resolves through these aliases. The lookup is case-sensitive unless the
        ''' ignoreCase overload is used, and a name not listed here throws ArgumentException.
        ''' </summary>
        WindowsClient = WebServiceClient
        WindowsClientWithDataProvider = WebServiceClient
        WindowsDb = WebServiceClient
        WindowsDBClientIndex = WebServiceClient
        WindowsFormClient = WebServiceClient
        WindowsForms = WebServiceClient
        WindowsGUI = WebServiceClient
        WindowsInteractive = WebServiceClient
        WindowsLocal = WebServiceClient
        WindowsNoAccessRights = WebServiceClient
        WindowsOS = WebServiceClient
        WindowsRadProvider = WebServiceClient
        WindowsScheduler = WebServiceClient
        WindowsServerClient = WebServiceClient
        ''' <summary>
        ''' Enum.GetValues returns one element per name, so it yields hundreds of 1s plus the 2s
        ''' rather than three values. A list or loop filled from it sees each number many times
        ''' unless duplicates are removed first.
        ''' </summary>
        WindowsService = WebServiceClient
        WindowsServiceBacklog = WebServiceClient
        WindowsServiceLayer = WebServiceClient
        WindowsSmartClient = WebServiceClient
        WindowsUnicodeClient = WebServiceClient
        WindowsUnicodeTestClient = WebServiceClient
        WinForm = WebServiceClient
        WinFormClient = WebServiceClient
        WinFormDataGateway = WebServiceClient
        WinFormDirectClass = WebServiceClient
        WinForms = WebServiceClient
        WinFormSvcClient = WebServiceClient
        WinNonDatabase = WebServiceClient
        WinRad = WebServiceClient
        WinServer = WebServiceClient
        WinSnap = WebServiceClient
        Workstation = WebServiceClient
        Wpf = WebServiceClient
        Wpf_Web = WebServiceClient
        Wpf_Win = WebServiceClient
        WpfClient = WebServiceClient
        WpfProxyCallback = WebServiceClient
        xAPI = WebServiceClient
        XmlWebService = WebServiceClient
        xWeb = WebServiceClient
        zalbeRexClient = WebServiceClient
        zalbeRexDesktop = WebServiceClient
        ZalbeRexMVC = WebServiceClient
        zalbeRexServer = WebServiceClient
        zalbeRexWebClient = WebServiceClient
        ' Other names callers use for WinCommFoundationClient
        _WCFDataServer = WinCommFoundationClient
        ''' <summary>
        ''' The aliases for 2 begin here. VB treats them all as the same constant, so comparing
        ''' ClientType with WcfClient, WCF or WinCommFoundationClient gives the same result for any
        ''' value.
        ''' </summary>
        BusinessLogicWcf = WinCommFoundationClient
        Client_AppServer_WCF = WinCommFoundationClient
        ClientIsWcfService = WinCommFoundationClient
        DalvaVanCommWcfClientAsync = WinCommFoundationClient
        MobileWCFClient = WinCommFoundationClient
        RadServerWcfClient = WinCommFoundationClient
        RadWcfClient = WinCommFoundationClient
        rClientWCF = WinCommFoundationClient
        RemoteWcfClient = WinCommFoundationClient
        ''' <summary>
        ''' SilverLightServer is 2, while SilverLiteServer, SilverLightClient and Silverlight are 1.
        ''' Names that look related can sit in different groups, so check the right-hand side rather
        ''' than the name.
        ''' </summary>
        SilverLightServer = WinCommFoundationClient
        SilverlightWCF = WinCommFoundationClient
        WCF = WinCommFoundationClient
        WCF_Client = WinCommFoundationClient
        WCF_Server = WinCommFoundationClient
        WCFButOperateLocally = WinCommFoundationClient
        WcfClient = WinCommFoundationClient
        WcfData = WinCommFoundationClient
        WcfLocal = WinCommFoundationClient
        WCFProxyClient = WinCommFoundationClient
        WCFRemote = WinCommFoundationClient
        WcfServer = WinCommFoundationClient
        WCFServerObjectClient = WinCommFoundationClient
        WcfService = WinCommFoundationClient
        WcfServiceClient = WinCommFoundationClient
        WCFThick = WinCommFoundationClient
        WcfTouch = WinCommFoundationClient
        WcfWebClient = WinCommFoundationClient
        WcfWebService = WinCommFoundationClient
        WeldeMexWcf = WinCommFoundationClient
        Win32WCFClient = WinCommFoundationClient
        WinClientViaWcfService = WinCommFoundationClient
        WindowsServiceJustWCF = WinCommFoundationClient
        ''' <summary>
        ''' This is the last member. The enum's underlying type is Integer by default, so ClientType
        ''' can still hold a number with no name, and ToString then returns the digits, for example
        ''' "3".
        ''' </summary>
        WindowsServiceWcf = WinCommFoundationClient
    End Enum

    ''' <summary>
    ''' This enum is a separate type from IRenreLorError.ErrorDisplayStyle, with the same values
    ''' (Default 0, Validation 1, Information 2). The ShowErr overloads below take the
    ''' IRenreLorError type, so a value of this enum must be converted before being passed.
    ''' </summary>
    Enum ErrorDisplayStyle
        ''' <summary>
        ''' Default is bracketed because it is a VB keyword; the brackets are not part of the name,
        ''' so ToString gives "Default". ToString never returns the Description attribute, so
        ''' display code has to read it from the field by reflection.
        ''' </summary>
        <Description("Default")> [Default] = 0
        ''' <summary>
        ''' Validation takes 1 implicitly. Its Description, "Data Validation", is the only one that
        ''' differs from the member name.
        ''' </summary>
        <Description("Data Validation")> Validation
        ''' <summary>
        ''' Information takes 2. CType(value, IRenreLorError.ErrorDisplayStyle) keeps the number, so
        ''' the two enums line up only while both keep this member order.
        ''' </summary>
        <Description("Information")> Information
    End Enum


    '-------------------------[ Standard properties, methods and events added to ISystemArguments interface ]
    Property CoreApp() As ISeltaRenApplication
    ''' <summary>
    ''' Only a getter is declared, so how the controller gets in is left entirely to the
    ''' implementation.
    ''' </summary>
    ReadOnly Property RadAppController() As IRadApplicationController '-----[added to ISystemArguments]
    ''' <summary>
    ''' DalvaVanProvider and Db are separate writable properties, so nothing declared here carries a
    ''' change in one over to the other.
    ''' </summary>
    Property DalvaVanProvider() As IDalvaVanProvider
    ''' <summary>
    ''' This is a separate property from CoreApp with its own type, so assigning one does not fill
    ''' the other through this interface.
    ''' </summary>
    Property CoreWinApp() As ISeltaRenWinApplication
    ''' <summary>
    ''' Err's type, IRenreLorError, also declares the ErrorDisplayStyle enum that the styled ShowErr
    ''' overloads accept.
    ''' </summary>
    Property Err() As IRenreLorError
    ''' <summary>
    ''' AppUserId is Object here but Int32 on ISeltaRenApplication and ISeltaRenAppSettings, so
    ''' moving a value between them needs a conversion.
    ''' </summary>
    Property AppUserId() As Object
    ''' <summary>
    ''' The name is stored apart from AppUserId, and nothing here keeps the two on the same user.
    ''' Because the id is an Object it may be Nothing, and CInt(Nothing) returns 0, so after
    ''' conversion a missing id and an id of 0 look the same.
    ''' </summary>
    Property AppUserName() As String
    ''' <summary>
    ''' This is writable like the other handles, so every later read returns the events object
    ''' assigned last.
    ''' </summary>
    Property ObjectEvents() As IObjectEvents

    ''' <summary>
    ''' These flags are writable here, whereas IRadUser exposes IsAdminUser as read-only and
    ''' IsTranslator as a function.
    ''' </summary>
    Property IsSuperAdminUser() As Boolean
    ''' <summary>
    ''' The three flags are declared independently. Any rule linking them, such as a super admin
    ''' also counting as an admin, comes from the implementation, not from this contract.
    ''' </summary>
    Property IsAdminUser() As Boolean
    Property IsTranslator() As Boolean

    ''' <summary>
    ''' Code reading this property only ever meets 0, 1 or 2 from named members. A branch therefore
    ''' needs at most three cases, plus a fallback for unnamed numbers stored by a cast.
    ''' </summary>
    Property ClientType() As ClientTypeIndex

    'DbTransaction One per database (connection)
    Function GetServerDate() As DateTime '-----[added to ISystemArguments]
    ''' <summary>
    ''' This overload hands the implementation a DbTransaction, whose Connection it can use so the
    ''' date is read inside the caller's unit of work. The parameterless overload carries no such
    ''' context.
    ''' </summary>
    Function GetServerDate(ByVal transaction As DbTransaction) As DateTime '-----[added to ISystemArguments]

    ''' <summary>
    ''' Db is writable, so the Database that later calls receive can be replaced at any time.
    ''' </summary>
    Property Db() As Microsoft.Practices.EnterpriseLibrary.Data.Database '-----[added to ISystemArguments, sysargs will be passed to WelteLix]
    ''' <summary>
    ''' Only a getter is declared, so callers can record through the returned object but cannot swap
    ''' it through this interface.
    ''' </summary>
    ReadOnly Property MetricsRecorder() As IMetricsRecorder '-----[added to ISystemArguments]


    ''' <summary>
    ''' Set from registry or db settings. Default true.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ErrorLoggingIsEnabled() As Boolean

    ''' <summary>
    ''' Should be checking for logging errors in the database error log.
    ''' </summary>
    ''' <param name="errorMessage"></param>
    ''' <remarks></remarks>
    Function LogError(ByVal errorMessage As String) As Boolean
    ''' <summary>
    ''' Every LogError overload returns a Boolean rather than throwing a result object.
    ''' </summary>
    Function LogError(ByVal ex As Exception) As Boolean
    ''' <summary>
    ''' This overload accepts both the message and the exception in one call. As with the others,
    ''' the Boolean is the only outcome it reports, so a caller that discards it learns nothing of
    ''' the result.
    ''' </summary>
    Function LogError(ByVal errorMessage As String, ByVal ex As Exception) As Boolean
    ''' <summary>
    ''' append chooses between adding to fileName and starting it afresh.
    ''' </summary>
    Function LogErrorToFile(ByVal fileName As String, ByVal append As Boolean, ByVal errorText As String) As Boolean

    ''' <summary>
    ''' ShowErr(sender, Nothing) fails to compile because Nothing converts equally to Exception,
    ''' String and IMethodResult, leaving no most specific two-argument overload. Pass a typed
    ''' variable, or write DirectCast(Nothing, String), to pick one.
    ''' </summary>
    Sub ShowErr(ByVal sender As Object, ByVal ex As System.Exception)
    ''' <summary>
    ''' With no exception or style passed, the display style used for a bare message is chosen by
    ''' the implementation.
    ''' </summary>
    Sub ShowErr(ByVal sender As Object, ByVal Message As String)
    ''' <summary>
    ''' errStyle is typed as IRenreLorError.ErrorDisplayStyle. Under Option Strict On, a value of
    ''' ISystemArguments.ErrorDisplayStyle needs CType, because conversion between two enum types is
    ''' narrowing.
    ''' </summary>
    Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal errStyle As IRenreLorError.ErrorDisplayStyle)
    ''' <summary>
    ''' Message and ex arrive separately, so the text shown need not equal ex.Message.
    ''' </summary>
    Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As System.Exception)
    ''' <summary>
    ''' SendToLog asks for logging per call, while ErrorLoggingIsEnabled is a separate switch. This
    ''' contract does not say which one wins when they disagree.
    ''' </summary>
    Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As System.Exception, ByVal SendToLog As Boolean)
    ''' <summary>
    ''' This is the fullest overload; the shorter ones take fixed subsets of its parameters, but the
    ''' interface does not require them to forward to it.
    ''' </summary>
    Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As System.Exception, ByVal SendToLog As Boolean, ByVal errStyle As IRenreLorError.ErrorDisplayStyle)
    ''' <summary>
    ''' This overload takes an IMethodResult instead of text or an exception, so whatever is
    ''' displayed must be read from the result object.
    ''' </summary>
    Sub ShowErr(ByVal sender As Object, ByVal result As IMethodResult)

End Interface
