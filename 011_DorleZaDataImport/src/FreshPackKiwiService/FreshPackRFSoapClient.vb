' Wraps a remote SOAP service so that import code can read and update pallets, packs, bins,
' labels, inventory locations and master data through ordinary method calls. The constructors only
' decide how the ClientBase endpoint is found: from the configuration file, from a named endpoint,
' or from a binding and address given in code. Every operation passes its arguments to
' MyBase.Channel, the one channel this instance owns, and returns what the reply carries, so all
' calls on one instance share that channel's state. ByRef parameters are filled from the reply
' once the call returns. One operation is also offered as a request and response message pair,
' with an unwrapped overload that builds the request and unpacks the response.
Imports System.ServiceModel
Imports System.CodeDom.Compiler
Imports DorleZa.BusinessObjects

Namespace FreshPackKiwiService
    
    ''' <summary>
    ''' Client for the pallet, pack, bin, label, inventory and master data service. Each member
    ''' forwards one call through the ClientBase channel, so every call is a blocking remote round
    ''' trip. Transport errors and service faults reach the caller as exceptions, not as a False
    ''' result. After the channel faults, later calls on the same instance fail, so the client must
    ''' be aborted and a new one built. Close on a faulted client throws; Abort releases it without
    ''' throwing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class FreshPackRFSoapClient
        Inherits System.ServiceModel.ClientBase(Of DorleZa.DataImport.FreshPackKiwiService.FreshPackRFSoap)
        Implements DorleZa.DataImport.FreshPackKiwiService.FreshPackRFSoap
        
        ''' <summary>
        ''' Uses the one endpoint configured for this contract. It throws if the configuration file
        ''' has none, or more than one, for the contract.
        ''' </summary>
        Public Sub New()
            ' The endpoint is resolved here, at construction, but no connection is made yet; the
            ' first operation that touches Channel is what reaches the network.
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' endpointConfigurationName must match an endpoint name in the configuration file, or
        ''' construction throws.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Binding and behaviours come from the named endpoint. Only the address is replaced by
        ''' remoteAddress.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' The string is turned into an endpoint address by the base class, so a value that is
            ' not a valid absolute URI makes New throw before any call is made.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string form, but an EndpointAddress can also carry identity and headers with
        ''' the address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Ignores the configuration file. The caller supplies every binding setting, including
        ''' timeouts and message size limits.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' Nothing is read from configuration on this path, so any setting the binding object
            ' leaves at its default keeps that default for every call made on this instance.
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Nothing is returned, so only an exception shows that the call failed.
        ''' </summary>
        Public Sub SendMessagesToKiwiPlus() Implements FreshPackKiwiService.FreshPackRFSoap.SendMessagesToKiwiPlus
            ' Channel is the base class's proxy for the contract. If Open was not called, the
            ' first operation opens the client implicitly, so this line can also fail with a
            ' connection or security error rather than only a service fault.
            MyBase.Channel.SendMessagesToKiwiPlus
        End Sub
        
        Public Function GetServerDateTime() As Date Implements FreshPackKiwiService.FreshPackRFSoap.GetServerDateTime
            ' The Date is the service's clock reading. A difference taken against the local clock
            ' also includes the round-trip time of this call.
            Return MyBase.Channel.GetServerDateTime
        End Function
        
        Public Function GetTimeZoneInformation() As TimeZone Implements FreshPackKiwiService.FreshPackRFSoap.GetTimeZoneInformation
            ' A new object is deserialized from each reply, so a result kept from an earlier call
            ' does not change when the service's settings change.
            Return MyBase.Channel.GetTimeZoneInformation
        End Function
        
        Public Function GetTimeZoneStandardName() As String Implements FreshPackKiwiService.FreshPackRFSoap.GetTimeZoneStandardName
            Return MyBase.Channel.GetTimeZoneStandardName
        End Function
        
        Public Function ProcessPSR() As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.ProcessPSR
            ' No arguments are sent, so what gets processed is decided entirely on the service
            ' side. The Boolean is the only report, and a False result comes back with no message
            ' text.
            Return MyBase.Channel.ProcessPSR
        End Function
        
        ''' <summary>
        ''' Message contract form of the operation: one request object in, one response object out.
        ''' It is hidden from IntelliSense so callers pick the unwrapped overload below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RecieveMasterDataFromFreshPackHeadOffice(ByVal request As DorleZa.DataImport.FreshPackKiwiService.RecieveMasterDataFromFreshPackHeadOfficeRequest) As DorleZa.DataImport.FreshPackKiwiService.RecieveMasterDataFromFreshPackHeadOfficeResponse Implements FreshPackKiwiService.FreshPackRFSoap.RecieveMasterDataFromFreshPackHeadOffice
            ' The request goes out as a single message body. The response is returned exactly as
            ' built from the reply, and it carries both errmsg and the operation's result as
            ' members.
            Return MyBase.Channel.RecieveMasterDataFromFreshPackHeadOffice(request)
        End Function
        
        ''' <summary>
        ''' Unwrapped overload that is not part of the interface. It packs the arguments into a
        ''' request, calls the interface member and unpacks the response.
        ''' </summary>
        Public Function RecieveMasterDataFromFreshPackHeadOffice(ByVal xmlData() As Byte, ByRef errmsg As String, ByVal saveForImportLater As Boolean) As Boolean
            ' A fresh request is built on every call, so nothing from an earlier call of this
            ' overload is carried into the next one.
            Dim inValue As DorleZa.DataImport.FreshPackKiwiService.RecieveMasterDataFromFreshPackHeadOfficeRequest = New DorleZa.DataImport.FreshPackKiwiService.RecieveMasterDataFromFreshPackHeadOfficeRequest()
            ' The array is stored as given. An empty array or Nothing is sent on unchanged, since
            ' no check is made here.
            inValue.xmlData = xmlData
            ' errmsg is sent out in the request as well as read back, so whatever the caller left
            ' in it goes to the service.
            inValue.errmsg = errmsg
            inValue.saveForImportLater = saveForImportLater
            ' Calling through the interface reaches the message contract member above, which is
            ' the only path to the channel for this operation.
            Dim retVal As DorleZa.DataImport.FreshPackKiwiService.RecieveMasterDataFromFreshPackHeadOfficeResponse = CType(Me,DorleZa.DataImport.FreshPackKiwiService.FreshPackRFSoap).RecieveMasterDataFromFreshPackHeadOffice(inValue)
            ' errmsg is overwritten with the response value on every call, success included, so
            ' the caller's earlier text is lost.
            errmsg = retVal.errmsg
            ' The result and errmsg come from the same response object. For example, if the caller
            ' passes errmsg "old" and the service replies with True and an empty errmsg, the
            ' caller gets True and errmsg is left empty.
            Return retVal.RecieveMasterDataFromFreshPackHeadOfficeResult
        End Function
        
        ''' <summary>
        ''' args is ByRef. The reply is deserialized into a new instance that replaces the caller's
        ''' variable, so other references to the old object do not see the results.
        ''' </summary>
        Public Function GetGraderProductionData(ByRef args As DorleZa.DataImport.FreshPackKiwiService.ShiftAnalysisArgs) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetGraderProductionData
            Return MyBase.Channel.GetGraderProductionData(args)
        End Function
        
        ''' <summary>
        ''' Takes the same argument shape as GetGraderProductionData. args goes out with the
        ''' caller's values and comes back as the reply's instance.
        ''' </summary>
        Public Function GetCckRekProductionData(ByRef args As DorleZa.DataImport.FreshPackKiwiService.ShiftAnalysisArgs) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetCckRekProductionData
            Return MyBase.Channel.GetCckRekProductionData(args)
        End Function
        
        Public Function TestKiwiPlusOpen(ByVal kiwiPlusDataPath As String, ByRef errMsg As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.TestKiwiPlusOpen
            ' errMsg is a ByRef parameter, so it is part of both the request and the reply. Any
            ' text the caller leaves in it is sent, and the reply's value replaces it.
            Return MyBase.Channel.TestKiwiPlusOpen(kiwiPlusDataPath, errMsg)
        End Function
        
        Public Function TestKiwiPlusOpenSimplified(ByVal kiwiPlusDataPath As String) As String Implements FreshPackKiwiService.FreshPackRFSoap.TestKiwiPlusOpenSimplified
            ' Unlike TestKiwiPlusOpen, the whole outcome comes back as one String, with no Boolean
            ' and no separate error text.
            Return MyBase.Channel.TestKiwiPlusOpenSimplified(kiwiPlusDataPath)
        End Function
        
        Public Function GetKiwiPlusPalletData(ByVal callingAppName As String, ByVal kiwiPlusDataPath As String, ByVal modifiedSinceDateTime As Date, ByRef errMsg As String) As String Implements FreshPackKiwiService.FreshPackRFSoap.GetKiwiPlusPalletData
            ' The pallet data comes back as a single String rather than a DataSet, and errMsg is
            ' the only other output. modifiedSinceDateTime is sent exactly as the caller gives it.
            Return MyBase.Channel.GetKiwiPlusPalletData(callingAppName, kiwiPlusDataPath, modifiedSinceDateTime, errMsg)
        End Function
        
        Public Function GetKiwiPlusPalletList(ByVal callingAppName As String, ByVal kiwiPlusDataPath As String, ByRef errMsg As String) As String Implements FreshPackKiwiService.FreshPackRFSoap.GetKiwiPlusPalletList
            ' No date is sent here, unlike GetKiwiPlusPalletData. The list comes back as one
            ' String.
            Return MyBase.Channel.GetKiwiPlusPalletList(callingAppName, kiwiPlusDataPath, errMsg)
        End Function
        
        Public Function GetSinglePalletData(ByVal callingAppName As String, ByVal kiwiPlusDataPath As String, ByVal lcPallet As String, ByRef errMsg As String) As String Implements FreshPackKiwiService.FreshPackRFSoap.GetSinglePalletData
            ' lcPallet names the one pallet wanted, and the result is again a String, not a
            ' DataSet.
            Return MyBase.Channel.GetSinglePalletData(callingAppName, kiwiPlusDataPath, lcPallet, errMsg)
        End Function
        
        Public Function GetFreshPackKiwiMasterData(ByRef dataset As System.Data.DataSet, ByVal tablesToFetch() As String, ByVal materialGroupCodes() As String, ByRef errorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetFreshPackKiwiMasterData
            ' dataset is sent as well as returned. tablesToFetch and materialGroupCodes are sent
            ' as given; an array left as Nothing is passed on without any check on this side.
            Return MyBase.Channel.GetFreshPackKiwiMasterData(dataset, tablesToFetch, materialGroupCodes, errorMessage)
        End Function
        
        Public Function PrintGrowerSummary(ByVal nMaterialGroupID As Integer, ByVal szPalletNumber As String, ByVal szIPAddress As String, ByVal szPort As String, ByVal szPrinterNumber As String, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.PrintGrowerSummary
            ' szPort and szPrinterNumber are sent as text, not numbers, and no format check is
            ' made on this side.
            Return MyBase.Channel.PrintGrowerSummary(nMaterialGroupID, szPalletNumber, szIPAddress, szPort, szPrinterNumber, szErrorMessage)
        End Function
        
        Public Function PrintBaseLabelForEmptyPallet(ByVal nMaterialGroupID As Integer, ByVal szPalletNumber As String, ByVal szIPAddress As String, ByVal szPort As String, ByVal szPrinterNumber As String, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.PrintBaseLabelForEmptyPallet
            ' Takes the same arguments in the same order as PrintGrowerSummary, so a call can be
            ' moved between the two by changing only the name.
            Return MyBase.Channel.PrintBaseLabelForEmptyPallet(nMaterialGroupID, szPalletNumber, szIPAddress, szPort, szPrinterNumber, szErrorMessage)
        End Function
        
        Public Function PrintPVI(ByVal nMaterialGroupID As Integer, ByVal szPalletNumber As String, ByVal szIPAddress As String, ByVal eFormat As PVIFormat, ByVal nJobNumber As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.PrintPVI
            ' Unlike the two print calls above, the fourth argument here is a PVIFormat, and
            ' nJobNumber takes the place of the port and printer number.
            Return MyBase.Channel.PrintPVI(nMaterialGroupID, szPalletNumber, szIPAddress, eFormat, nJobNumber, szErrorMessage)
        End Function
        
        Public Function ChangePalletStatusForCardedPallet(ByVal szItem As String, ByVal nProductionFacilityID As Integer, ByVal szPalletReference As String, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.ChangePalletStatusForCardedPallet
            ' szItem and szPalletReference are both Strings, so passing them the wrong way round
            ' still compiles.
            Return MyBase.Channel.ChangePalletStatusForCardedPallet(szItem, nProductionFacilityID, szPalletReference, szErrorMessage)
        End Function
        
        Public Sub SendCachedExternalNotifications() Implements FreshPackKiwiService.FreshPackRFSoap.SendCachedExternalNotifications
            ' Takes no arguments, so which cached notifications are sent is decided by the
            ' service.
            MyBase.Channel.SendCachedExternalNotifications
        End Sub
        
        ''' <summary>
        ''' dst is ByRef, so the DataSet built from the reply replaces the caller's variable. A
        ''' DataSet passed in is not filled in place, and references kept to it stay unchanged. The
        ''' same holds for every ByRef DataSet below.
        ''' </summary>
        Public Function GetBinTipLoadingData(ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetBinTipLoadingData
            Return MyBase.Channel.GetBinTipLoadingData(dst, szErrorMessage)
        End Function
        
        ''' <summary>
        ''' dst goes both ways: the caller's rows are sent, and the version from the reply takes
        ''' their place.
        ''' </summary>
        Public Function SendBinLoadingDataToFreshPack(ByVal szPalletNumber As String, ByVal nProductionRunID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.SendBinLoadingDataToFreshPack
            Return MyBase.Channel.SendBinLoadingDataToFreshPack(szPalletNumber, nProductionRunID, dst, szErrorMessage)
        End Function
        
        Public Function DeleteBinTipLoadingBin(ByVal szPalletNumber As String, ByVal nProductionRunID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.DeleteBinTipLoadingBin
            ' Has the same parameter list and order as SendBinLoadingDataToFreshPack, so one set
            ' of arguments fits both calls.
            Return MyBase.Channel.DeleteBinTipLoadingBin(szPalletNumber, nProductionRunID, dst, szErrorMessage)
        End Function
        
        Public Function PrintLabel(ByVal nMaterialGroupID As Integer, ByVal szPackID As String, ByVal eLabelType As LabelType, ByVal szIPAddress As String, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.PrintLabel
            ' eLabelType selects the kind of label. Only an IP address is sent, with no port or
            ' printer number as in PrintGrowerSummary.
            Return MyBase.Channel.PrintLabel(nMaterialGroupID, szPackID, eLabelType, szIPAddress, szErrorMessage)
        End Function
        
        Public Function GetFPMultiInventory(ByRef palletData As System.Data.DataSet, ByVal kiwiPlusPath As String, ByVal createdDateTime As Date, ByVal marketer As String, ByRef errorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetFPMultiInventory
            ' palletData comes first and errorMessage last. createdDateTime and marketer are sent
            ' as given.
            Return MyBase.Channel.GetFPMultiInventory(palletData, kiwiPlusPath, createdDateTime, marketer, errorMessage)
        End Function
        
        ''' <summary>
        ''' The app user ID comes back only through nAppuserId. Several calls below, such as TipBin
        ''' and TransferBins, take an app user ID as input.
        ''' </summary>
        Public Function Login(ByVal szUser As String, ByVal szPassword As String, ByRef szErrorMessage As String, ByRef nAppuserId As Integer) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.Login
            ' szPassword is passed as a plain String argument. How it is protected in transit
            ' depends on the security settings of the binding in use.
            Return MyBase.Channel.Login(szUser, szPassword, szErrorMessage, nAppuserId)
        End Function
        
        ''' <summary>
        ''' szHash and szErrorMessage are both replaced by the reply's values, whatever the caller
        ''' sent.
        ''' </summary>
        Public Function GetGlobalSettings(ByRef dst As System.Data.DataSet, ByRef szHash As String, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetGlobalSettings
            Return MyBase.Channel.GetGlobalSettings(dst, szHash, szErrorMessage)
        End Function
        
        Public Function GetMaterialGroups(ByRef szErrorMessage As String, ByRef dsReturn As System.Data.DataSet, ByRef szHash As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetMaterialGroups
            ' Returns the same three outputs as GetGlobalSettings, in a different order: the error
            ' message comes first and the hash last.
            Return MyBase.Channel.GetMaterialGroups(szErrorMessage, dsReturn, szHash)
        End Function
        
        Public Function GetMasterData(ByRef errmsg As String, ByRef dsReturn As System.Data.DataSet, ByVal objMasterDataType As MasterDataType, ByVal nSiteID As Integer, ByRef szHash As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetMasterData
            ' errmsg comes first here. szHash is sent and then replaced by the reply's value,
            ' while objMasterDataType and nSiteID are sent unchanged.
            Return MyBase.Channel.GetMasterData(errmsg, dsReturn, objMasterDataType, nSiteID, szHash)
        End Function
        
        Public Function GetMasterDataWithSubType(ByRef errmsg As String, ByRef dsReturn As System.Data.DataSet, ByVal objMasterDataType As MasterDataType, ByVal nSiteID As Integer, ByRef szHash As String, ByVal nSubType As MasterdataSubType) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetMasterDataWithSubType
            ' Identical to GetMasterData with nSubType added at the end, so a positional
            ' GetMasterData call gains exactly one trailing argument.
            Return MyBase.Channel.GetMasterDataWithSubType(errmsg, dsReturn, objMasterDataType, nSiteID, szHash, nSubType)
        End Function
        
        Public Function GetPalletLOData(ByVal szPalletNumber As String, ByRef dst As System.Data.DataSet, ByRef nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetPalletLOData
            ' nMaterialGroupID is ByRef here, so the material group is also read back from the
            ' reply instead of only being supplied, as it is in most calls.
            Return MyBase.Channel.GetPalletLOData(szPalletNumber, dst, nMaterialGroupID, szErrorMessage)
        End Function
        
        Public Function GetConditionCheckPalletData(ByVal szPalletNumber As String, ByRef dst As System.Data.DataSet, ByVal nSiteID As Integer, ByVal nMaterialGroupID As Integer, ByVal szMarketHold As String, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetConditionCheckPalletData
            ' nSiteID and nMaterialGroupID are adjacent Integers, so swapping them compiles and
            ' sends each value to the other parameter.
            Return MyBase.Channel.GetConditionCheckPalletData(szPalletNumber, dst, nSiteID, nMaterialGroupID, szMarketHold, szErrorMessage)
        End Function
        
        Public Function DoINeedADonor(ByVal szDefects As String, ByVal bIsFenlaria As Boolean, ByRef bNeedDonor As Boolean, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.DoINeedADonor
            ' bNeedDonor is a ByRef output read from the reply and is separate from the function's
            ' Boolean result. bIsFenlaria only goes out.
            Return MyBase.Channel.DoINeedADonor(szDefects, bIsFenlaria, bNeedDonor, szErrorMessage)
        End Function
        
        ''' <summary>
        ''' szPackRun is ByRef and may come back changed. The delivery request number here is a
        ''' Long, while the preload calls take it as a String.
        ''' </summary>
        Public Function CheckPalletIsOkToCCK(ByVal szPalletNumber As String, ByRef szPackRun As String, ByVal bIsFenlaria As Boolean, ByRef szMessageToUser As String, ByRef szErrorMessage As String, ByVal nDelReqNumber As Long) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.CheckPalletIsOkToCCK
            Return MyBase.Channel.CheckPalletIsOkToCCK(szPalletNumber, szPackRun, bIsFenlaria, szMessageToUser, szErrorMessage, nDelReqNumber)
        End Function
        
        Public Function SendCCKToQM(ByVal bIsFenlaria As Boolean, ByRef dst As System.Data.DataSet, ByRef szMessageToUser As String, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.SendCCKToQM
            ' dst is sent and then replaced. szMessageToUser and szErrorMessage come back as two
            ' separate texts.
            Return MyBase.Channel.SendCCKToQM(bIsFenlaria, dst, szMessageToUser, szErrorMessage)
        End Function
        
        ''' <summary>
        ''' szErrorMessage comes first here, not last as in most calls. Arguments are positional, so
        ''' the order must match the interface.
        ''' </summary>
        Public Function ItemTransfer(ByRef szErrorMessage As String, ByRef dst As System.Data.DataSet) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.ItemTransfer
            Return MyBase.Channel.ItemTransfer(szErrorMessage, dst)
        End Function
        
        Public Function TransferBins(ByRef errmsg As String, ByRef dsBinInfo As System.Data.DataSet, ByVal appUserID As Integer, ByVal deviceName As String, ByVal objTransferType As BinTransferType) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.TransferBins
            ' objTransferType is the only difference from TransferBinsInternal, which keeps the
            ' other four arguments in the same order.
            Return MyBase.Channel.TransferBins(errmsg, dsBinInfo, appUserID, deviceName, objTransferType)
        End Function
        
        Public Function TransferBinsInternal(ByRef errmsg As String, ByRef dsBinInfo As System.Data.DataSet, ByVal appUserID As Integer, ByVal deviceName As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.TransferBinsInternal
            Return MyBase.Channel.TransferBinsInternal(errmsg, dsBinInfo, appUserID, deviceName)
        End Function
        
        ''' <summary>
        ''' Returns an untyped array whose element types are whatever the service serialized.
        ''' Callers must check each element's type before casting.
        ''' </summary>
        Public Function ReceiptBins(ByRef errmsg As String, ByRef dsBinInfo As System.Data.DataSet, ByVal nAppUserID As Integer, ByVal bAppendBinsToExistingLoad As Boolean, ByVal nProduceID As Integer) As Object() Implements FreshPackKiwiService.FreshPackRFSoap.ReceiptBins
            ' Besides the array, errmsg and dsBinInfo are also replaced from the reply.
            Return MyBase.Channel.ReceiptBins(errmsg, dsBinInfo, nAppUserID, bAppendBinsToExistingLoad, nProduceID)
        End Function
        
        ''' <summary>
        ''' bNonMatchingLot is ByRef and is set from the reply. bSkipMatchingLot is ByVal and only
        ''' goes out. All eleven arguments are positional, and several neighbours share a type, so a
        ''' swap still compiles.
        ''' </summary>
        Public Function TipBin(ByRef errmsg As String, ByVal nAppuserID As Integer, ByVal szBinNumber As String, ByVal nGraderID As Integer, ByVal nPackrunID As Integer, ByVal nPackScheduleID As Integer, ByVal dTipDate As Date, ByVal nSiteID As Integer, ByRef bNonMatchingLot As Boolean, ByVal bSkipMatchingLot As Boolean, ByRef dst As System.Data.DataSet) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.TipBin
            Return MyBase.Channel.TipBin(errmsg, nAppuserID, szBinNumber, nGraderID, nPackrunID, nPackScheduleID, dTipDate, nSiteID, bNonMatchingLot, bSkipMatchingLot, dst)
        End Function
        
        Public Function GetCurrentPackruns(ByVal nGraderID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetCurrentPackruns
            ' nGraderID is the only input; the packruns come back in dst.
            Return MyBase.Channel.GetCurrentPackruns(nGraderID, dst, szErrorMessage)
        End Function
        
        Public Function GetBinsTippedForPackrun(ByVal nPackrunID As Integer, ByRef dst As System.Data.DataSet, ByRef errmsg As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetBinsTippedForPackrun
            ' errmsg is last here, while TipBin puts it first.
            Return MyBase.Channel.GetBinsTippedForPackrun(nPackrunID, dst, errmsg)
        End Function
        
        Public Function UntipBin(ByVal szBinNumber As String, ByVal nAppUserID As Integer, ByVal nPackRunID As Integer, ByRef dst As System.Data.DataSet, ByRef errmsg As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.UntipBin
            ' nAppUserID and nPackRunID are adjacent Integers, so their order must match the
            ' interface exactly.
            Return MyBase.Channel.UntipBin(szBinNumber, nAppUserID, nPackRunID, dst, errmsg)
        End Function
        
        Public Function Enquiry(ByVal szItem As String, ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.Enquiry
            Return MyBase.Channel.Enquiry(szItem, dst, nMaterialGroupID, szErrorMessage)
        End Function
        
        Public Function PalletValidationEnquiry(ByVal szItem As String, ByRef dst As System.Data.DataSet, ByVal nProductionFacilityID As Integer, ByVal bAllowCarded As Boolean, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.PalletValidationEnquiry
            ' nProductionFacilityID takes the place of the material group ID used by Enquiry, and
            ' bAllowCarded is an extra input.
            Return MyBase.Channel.PalletValidationEnquiry(szItem, dst, nProductionFacilityID, bAllowCarded, szErrorMessage)
        End Function
        
        Public Function EnquiryFromTablet(ByVal szItem As String, ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.EnquiryFromTablet
            ' Takes the same arguments in the same order as Enquiry and differs only in which
            ' operation is called.
            Return MyBase.Channel.EnquiryFromTablet(szItem, dst, nMaterialGroupID, szErrorMessage)
        End Function
        
        Public Function GetKiwiFreshDLLVersion() As String Implements FreshPackKiwiService.FreshPackRFSoap.GetKiwiFreshDLLVersion
            ' Like KiwifreshDllTest, this takes no arguments and returns a String, so it can show
            ' whether the endpoint answers at all.
            Return MyBase.Channel.GetKiwiFreshDLLVersion
        End Function
        
        Public Function KiwifreshDllTest() As String Implements FreshPackKiwiService.FreshPackRFSoap.KiwifreshDllTest
            Return MyBase.Channel.KiwifreshDllTest
        End Function
        
        Public Function GetPacksForPallet(ByVal szPalletNumber As String, ByRef dst As System.Data.DataSet, ByVal bGetPacks As Boolean, ByVal bDeletedPacks As Boolean, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetPacksForPallet
            ' bGetPacks and bDeletedPacks are adjacent Booleans, so a swap compiles and sends each
            ' flag to the other parameter.
            Return MyBase.Channel.GetPacksForPallet(szPalletNumber, dst, bGetPacks, bDeletedPacks, nMaterialGroupID, szErrorMessage)
        End Function
        
        Public Function GetPalletForPack(ByVal szPackNumber As String, ByRef szTempPC As String, ByRef szPalletNumber As String, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetPalletForPack
            ' szTempPC and szPalletNumber are both ByRef and are read from the reply, so
            ' szPalletNumber is an output here rather than only an input.
            Return MyBase.Channel.GetPalletForPack(szPackNumber, szTempPC, szPalletNumber, nMaterialGroupID, szErrorMessage)
        End Function
        
        Public Function GetPalletForFreshPackPack(ByVal szPackNumber As String, ByRef szPalletNumber As String, ByRef nPackCount As Integer, ByRef nFullPackCount As Integer, ByVal bAllowCarded As Boolean, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetPalletForFreshPackPack
            ' nPackCount and nFullPackCount are adjacent ByRef Integers, both filled from the
            ' reply.
            Return MyBase.Channel.GetPalletForFreshPackPack(szPackNumber, szPalletNumber, nPackCount, nFullPackCount, bAllowCarded, szErrorMessage)
        End Function
        
        Public Function DeletePacks(ByRef dst As System.Data.DataSet, ByVal bDelete As Boolean, ByVal nMaterialGroupID As Integer, ByRef errmsg As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.DeletePacks
            ' bDelete goes out as a flag alongside the rows in dst.
            Return MyBase.Channel.DeletePacks(dst, bDelete, nMaterialGroupID, errmsg)
        End Function
        
        Public Function MovePacks(ByVal szSourcePallet As String, ByVal szDestinationPallet As String, ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.MovePacks
            ' Source and destination are adjacent Strings. Passing "A","B" instead of "B","A"
            ' compiles and moves the packs from A to B.
            Return MyBase.Channel.MovePacks(szSourcePallet, szDestinationPallet, dst, nMaterialGroupID, szErrorMessage)
        End Function
        
        Public Function TransferPalletToCoolStore(ByVal szPalletNumber As String, ByVal nAppUserID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.TransferPalletToCoolStore
            ' No DataSet is involved; apart from the Boolean, only the error text comes back.
            Return MyBase.Channel.TransferPalletToCoolStore(szPalletNumber, nAppUserID, szErrorMessage)
        End Function
        
        ''' <summary>
        ''' A DataTable rather than a DataSet. Both dtLocations and col are replaced by the reply.
        ''' </summary>
        Public Function SetInventoryLocation(ByRef dtLocations As System.Data.DataTable, ByRef errmsg As String, ByVal nAppUserID As Integer, ByVal nMaterialGroupID As Integer, ByRef col As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.SetInventoryLocation
            Return MyBase.Channel.SetInventoryLocation(dtLocations, errmsg, nAppUserID, nMaterialGroupID, col)
        End Function
        
        ''' <summary>
        ''' Same shape as SetInventoryLocation without the app user ID, so the argument positions
        ''' differ between the two.
        ''' </summary>
        Public Function SetInventoryLocationFromTablet(ByRef dtLocations As System.Data.DataTable, ByRef errmsg As String, ByVal nMaterialGroupID As Integer, ByRef col As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.SetInventoryLocationFromTablet
            Return MyBase.Channel.SetInventoryLocationFromTablet(dtLocations, errmsg, nMaterialGroupID, col)
        End Function
        
        Public Function UnlockPalletFromFreshTouchUse(ByVal nMaterialGroupID As Integer, ByVal szPallet As String, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.UnlockPalletFromFreshTouchUse
            ' The material group comes first here, before the pallet.
            Return MyBase.Channel.UnlockPalletFromFreshTouchUse(nMaterialGroupID, szPallet, szErrorMessage)
        End Function
        
        ''' <summary>
        ''' dst is ByVal here, unlike the other DataSet calls, so any change the service makes to it
        ''' is not returned.
        ''' </summary>
        Public Function SendEmptyBinTransfer(ByVal dst As System.Data.DataSet, ByVal nSiteID As Integer, ByVal nMaterialGroupID As Integer, ByVal nAppUserID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.SendEmptyBinTransfer
            Return MyBase.Channel.SendEmptyBinTransfer(dst, nSiteID, nMaterialGroupID, nAppUserID, szErrorMessage)
        End Function
        
        Public Function GetBinAuditData(ByVal szRoom As String, ByVal szRow As String, ByVal nSiteID As Integer, ByVal nAppUserID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetBinAuditData
            Return MyBase.Channel.GetBinAuditData(szRoom, szRow, nSiteID, nAppUserID, dst, szErrorMessage)
        End Function
        
        Public Function SendBinAuditData(ByVal szRoom As String, ByVal szRow As String, ByVal nSiteID As Integer, ByVal nAppUserID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.SendBinAuditData
            ' Shares its exact parameter list with GetBinAuditData, so arguments written for one
            ' call fit the other without change.
            Return MyBase.Channel.SendBinAuditData(szRoom, szRow, nSiteID, nAppUserID, dst, szErrorMessage)
        End Function
        
        Public Function GetPreLoadOrderSummaryData(ByVal szSite As String, ByVal szDelReq As String, ByVal szEnvelope As String, ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetPreLoadOrderSummaryData
            ' szSite, szDelReq and szEnvelope are adjacent Strings, so a swap among them compiles.
            Return MyBase.Channel.GetPreLoadOrderSummaryData(szSite, szDelReq, szEnvelope, dst, nMaterialGroupID, szErrorMessage)
        End Function
        
        ''' <summary>
        ''' Twelve positional arguments. bOrderManagement, bRemovePallet and
        ''' bAutoRemoveAllocationOnRemove sit side by side, so swapping them compiles without error;
        ''' named arguments keep them apart. nPreloadedQty is the only count coming back, and
        ''' bStrictValidation comes after it.
        ''' </summary>
        Public Function SendPreLoadedPalletToFreshPack(ByRef ds As System.Data.DataSet, ByVal szSite As String, ByVal szUser As String, ByVal szPallet As String, ByVal szDeliveryRequestNumber As String, ByVal nMaterialGroupID As Integer, ByVal bOrderManagement As Boolean, ByVal bRemovePallet As Boolean, ByVal bAutoRemoveAllocationOnRemove As Boolean, ByRef nPreloadedQty As Integer, ByVal bStrictValidation As Boolean, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.SendPreLoadedPalletToFreshPack
            Return MyBase.Channel.SendPreLoadedPalletToFreshPack(ds, szSite, szUser, szPallet, szDeliveryRequestNumber, nMaterialGroupID, bOrderManagement, bRemovePallet, bAutoRemoveAllocationOnRemove, nPreloadedQty, bStrictValidation, szErrorMessage)
        End Function
        
        Public Function SendRepackDataToKiwi(ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.SendRepackDataToKiwi
            ' SendRepalOnDataToKiwi, CreateNewPallet, SendRepalDataToKiwi and
            ' SendLoadoutValidationDataToFreshPack take the same three arguments in this order:
            ' dst, the material group, then the error text.
            Return MyBase.Channel.SendRepackDataToKiwi(dst, nMaterialGroupID, szErrorMessage)
        End Function
        
        Public Function UndeletePack(ByVal nMaterialGroupID As Integer, ByVal szPackID As String, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.UndeletePack
            Return MyBase.Channel.UndeletePack(nMaterialGroupID, szPackID, szErrorMessage)
        End Function
        
        Public Function AttachPackToPallet(ByVal nMaterialGroupID As Integer, ByVal szPackID As String, ByVal szPallet As String, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.AttachPackToPallet
            ' szPackID and szPallet are adjacent Strings, so passing them the wrong way round
            ' compiles.
            Return MyBase.Channel.AttachPackToPallet(nMaterialGroupID, szPackID, szPallet, szErrorMessage)
        End Function
        
        Public Function PrintPalletCard(ByVal nMaterialGroupID As Integer, ByVal szPalletNumber As String, ByVal szPrinter As String, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.PrintPalletCard
            ' The printer is named by a single String, unlike the IP address, port and printer
            ' number that PrintGrowerSummary takes.
            Return MyBase.Channel.PrintPalletCard(nMaterialGroupID, szPalletNumber, szPrinter, szErrorMessage)
        End Function
        
        Public Function PrintFreshPackPalletCard(ByVal nMaterialGroupID As Integer, ByVal szPalletNumber As String, ByVal szPrinter As String, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.PrintFreshPackPalletCard
            ' Takes the same arguments as PrintPalletCard; only the operation called differs.
            Return MyBase.Channel.PrintFreshPackPalletCard(nMaterialGroupID, szPalletNumber, szPrinter, szErrorMessage)
        End Function
        
        Public Function SendRepalOnDataToKiwi(ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.SendRepalOnDataToKiwi
            Return MyBase.Channel.SendRepalOnDataToKiwi(dst, nMaterialGroupID, szErrorMessage)
        End Function
        
        Public Function CreateNewPallet(ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.CreateNewPallet
            Return MyBase.Channel.CreateNewPallet(dst, nMaterialGroupID, szErrorMessage)
        End Function
        
        Public Function GetOrderDataBySite(ByVal szSite As String, ByVal nMaterialGroupID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetOrderDataBySite
            ' The site comes before the material group here, while GetPalletsRequiringRepackOff
            ' takes them the other way round.
            Return MyBase.Channel.GetOrderDataBySite(szSite, nMaterialGroupID, dst, szErrorMessage)
        End Function
        
        Public Function GetPalletsRequiringRepackOff(ByVal nMaterialGroupID As Integer, ByVal szSite As String, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetPalletsRequiringRepackOff
            Return MyBase.Channel.GetPalletsRequiringRepackOff(nMaterialGroupID, szSite, dst, szErrorMessage)
        End Function
        
        Public Function DeleteRepackOffPallet(ByVal nPalletsRequiringReworkID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.DeleteRepackOffPallet
            ' A single row ID is the only input, and no DataSet comes back.
            Return MyBase.Channel.DeleteRepackOffPallet(nPalletsRequiringReworkID, szErrorMessage)
        End Function
        
        Public Function DeleteAllRepackOffPallets(ByVal szSite As String, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.DeleteAllRepackOffPallets
            Return MyBase.Channel.DeleteAllRepackOffPallets(szSite, szErrorMessage)
        End Function
        
        Public Function GetSinglePackIDData(ByVal nMaterialGroupID As Integer, ByVal szPackID As String, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetSinglePackIDData
            Return MyBase.Channel.GetSinglePackIDData(nMaterialGroupID, szPackID, dst, szErrorMessage)
        End Function
        
        Public Function GetRollingRepalMaterials(ByVal nMaterialGroupID As Integer, ByVal szSourceMaterial As String, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetRollingRepalMaterials
            ' Takes the material group first and then the source material, the reverse of
            ' GetRepalMaterials.
            Return MyBase.Channel.GetRollingRepalMaterials(nMaterialGroupID, szSourceMaterial, dst, szErrorMessage)
        End Function
        
        Public Function GetChangePackTypeValidMaterials(ByVal szMaterial As String, ByVal nMaterialGroupID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetChangePackTypeValidMaterials
            ' Takes the material first and then the group, as GetRepalMaterials does.
            Return MyBase.Channel.GetChangePackTypeValidMaterials(szMaterial, nMaterialGroupID, dst, szErrorMessage)
        End Function
        
        Public Function GetRepalPallet(ByVal szPallet As String, ByVal nMaterialGroupID As Integer, ByVal szSite As String, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetRepalPallet
            Return MyBase.Channel.GetRepalPallet(szPallet, nMaterialGroupID, szSite, dst, szErrorMessage)
        End Function
        
        Public Function SendRepalDataToKiwi(ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.SendRepalDataToKiwi
            Return MyBase.Channel.SendRepalDataToKiwi(dst, nMaterialGroupID, szErrorMessage)
        End Function
        
        Public Function GetRepalMaterials(ByVal szSourceMaterial As String, ByVal nMaterialGroupID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetRepalMaterials
            ' Takes the source material first, then the material group, the reverse of
            ' GetRollingRepalMaterials.
            Return MyBase.Channel.GetRepalMaterials(szSourceMaterial, nMaterialGroupID, dst, szErrorMessage)
        End Function
        
        ''' <summary>
        ''' szErrorMessage is third, and thirteen String parameters follow it. A swap among them
        ''' compiles and goes unnoticed until the service acts on the values, so this order must
        ''' match the interface exactly.
        ''' </summary>
        Public Function SendChangePackTypeDataToKiwi(ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String, ByVal szNewMaterial As String, ByVal szNewPackType As String, ByVal szPlant As String, ByVal szPackIndicator As String, ByVal szPackLabel As String, ByVal szCustomerLabel As String, ByVal szSubBrand As String, ByVal szConditioningIndicator As String, ByVal szTrialPackagingIndicator As String, ByVal szTemperatureIndicator As String, ByVal szPCReference As String, ByVal szPCNote As String, ByVal szPCNote2 As String, ByVal szLabelIndicator As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.SendChangePackTypeDataToKiwi
            Return MyBase.Channel.SendChangePackTypeDataToKiwi(dst, nMaterialGroupID, szErrorMessage, szNewMaterial, szNewPackType, szPlant, szPackIndicator, szPackLabel, szCustomerLabel, szSubBrand, szConditioningIndicator, szTrialPackagingIndicator, szTemperatureIndicator, szPCReference, szPCNote, szPCNote2, szLabelIndicator)
        End Function
        
        Public Function GetCoolstoreRooms(ByVal szSite As String, ByVal nMaterialGroupID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetCoolstoreRooms
            ' Uses the same order as GetOrderDataBySite: site, material group, DataSet, then error
            ' text.
            Return MyBase.Channel.GetCoolstoreRooms(szSite, nMaterialGroupID, dst, szErrorMessage)
        End Function
        
        Public Function GetLoadoutValidationData(ByVal szEnvelope As String, ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.GetLoadoutValidationData
            ' szEnvelope and the material group are the only keys sent. The result comes back in
            ' dst.
            Return MyBase.Channel.GetLoadoutValidationData(szEnvelope, dst, nMaterialGroupID, szErrorMessage)
        End Function
        
        Public Function SendLoadoutValidationDataToFreshPack(ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.SendLoadoutValidationDataToFreshPack
            ' dst is sent with the caller's rows and replaced by the reply's version, as in the
            ' other three-argument send calls.
            Return MyBase.Channel.SendLoadoutValidationDataToFreshPack(dst, nMaterialGroupID, szErrorMessage)
        End Function
        
        ''' <summary>
        ''' szData is ByRef, so the reply can replace the temperature data the caller sent.
        ''' </summary>
        Public Function SendPalletTemperatureDataToKiwi(ByRef szData As String, ByVal szUser As String, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean Implements FreshPackKiwiService.FreshPackRFSoap.SendPalletTemperatureDataToKiwi
            ' szUser is sent as given, and szErrorMessage is read back from the reply together
            ' with szData.
            Return MyBase.Channel.SendPalletTemperatureDataToKiwi(szData, szUser, nMaterialGroupID, szErrorMessage)
        End Function
    End Class
    
End Namespace
