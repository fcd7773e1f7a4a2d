Option Strict On
Option Explicit On


Namespace FreshPackKiwiService
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://tempuri.org/", ConfigurationName:="FreshPackKiwiService.FreshPackRFSoap")>  _
    Public Interface FreshPackRFSoap
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SendMessagesToKiwiPlus", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Sub SendMessagesToKiwiPlus()
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetServerDateTime", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetServerDateTime() As Date
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetTimeZoneInformation", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetTimeZoneInformation() As TimeZone
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetTimeZoneStandardName", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetTimeZoneStandardName() As String
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ProcessPSR", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function ProcessPSR() As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/RecieveMasterDataFromFreshPackHeadOffice", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function RecieveMasterDataFromFreshPackHeadOffice(ByVal request As DorleZa.DataImport.FreshPackKiwiService.RecieveMasterDataFromFreshPackHeadOfficeRequest) As DorleZa.DataImport.FreshPackKiwiService.RecieveMasterDataFromFreshPackHeadOfficeResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetGraderProductionData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetGraderProductionData(ByRef args As ShiftAnalysisArgs) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetCckRekProductionData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetCckRekProductionData(ByRef args As ShiftAnalysisArgs) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/TestKiwiPlusOpen", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function TestKiwiPlusOpen(ByVal kiwiPlusDataPath As String, ByRef errMsg As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/TestKiwiPlusOpenSimplified", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function TestKiwiPlusOpenSimplified(ByVal kiwiPlusDataPath As String) As String
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetKiwiPlusPalletData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetKiwiPlusPalletData(ByVal callingAppName As String, ByVal kiwiPlusDataPath As String, ByVal modifiedSinceDateTime As Date, ByRef errMsg As String) As String
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetKiwiPlusPalletList", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetKiwiPlusPalletList(ByVal callingAppName As String, ByVal kiwiPlusDataPath As String, ByRef errMsg As String) As String
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetSinglePalletData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetSinglePalletData(ByVal callingAppName As String, ByVal kiwiPlusDataPath As String, ByVal lcPallet As String, ByRef errMsg As String) As String
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFreshPackKiwiMasterData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetFreshPackKiwiMasterData(ByRef dataset As System.Data.DataSet, ByVal tablesToFetch() As String, ByVal materialGroupCodes() As String, ByRef errorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PrintGrowerSummary", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function PrintGrowerSummary(ByVal nMaterialGroupID As Integer, ByVal szPalletNumber As String, ByVal szIPAddress As String, ByVal szPort As String, ByVal szPrinterNumber As String, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PrintBaseLabelForEmptyPallet", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function PrintBaseLabelForEmptyPallet(ByVal nMaterialGroupID As Integer, ByVal szPalletNumber As String, ByVal szIPAddress As String, ByVal szPort As String, ByVal szPrinterNumber As String, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PrintPVI", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function PrintPVI(ByVal nMaterialGroupID As Integer, ByVal szPalletNumber As String, ByVal szIPAddress As String, ByVal eFormat As PVIFormat, ByVal nJobNumber As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ChangePalletStatusForCardedPallet", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function ChangePalletStatusForCardedPallet(ByVal szItem As String, ByVal nProductionFacilityID As Integer, ByVal szPalletReference As String, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SendCachedExternalNotifications", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Sub SendCachedExternalNotifications()
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetBinTipLoadingData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetBinTipLoadingData(ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SendBinLoadingDataToFreshPack", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function SendBinLoadingDataToFreshPack(ByVal szPalletNumber As String, ByVal nProductionRunID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/DeleteBinTipLoadingBin", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function DeleteBinTipLoadingBin(ByVal szPalletNumber As String, ByVal nProductionRunID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PrintLabel", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function PrintLabel(ByVal nMaterialGroupID As Integer, ByVal szPackID As String, ByVal eLabelType As LabelType, ByVal szIPAddress As String, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetFPMultiInventory", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetFPMultiInventory(ByRef palletData As System.Data.DataSet, ByVal kiwiPlusPath As String, ByVal createdDateTime As Date, ByVal marketer As String, ByRef errorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Login", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function Login(ByVal szUser As String, ByVal szPassword As String, ByRef szErrorMessage As String, ByRef nAppuserId As Integer) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetGlobalSettings", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetGlobalSettings(ByRef dst As System.Data.DataSet, ByRef szHash As String, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetMaterialGroups", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetMaterialGroups(ByRef szErrorMessage As String, ByRef dsReturn As System.Data.DataSet, ByRef szHash As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetMasterData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetMasterData(ByRef errmsg As String, ByRef dsReturn As System.Data.DataSet, ByVal objMasterDataType As MasterDataType, ByVal nSiteID As Integer, ByRef szHash As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetMasterDataWithSubType", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetMasterDataWithSubType(ByRef errmsg As String, ByRef dsReturn As System.Data.DataSet, ByVal objMasterDataType As MasterDataType, ByVal nSiteID As Integer, ByRef szHash As String, ByVal nSubType As MasterdataSubType) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPalletLOData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetPalletLOData(ByVal szPalletNumber As String, ByRef dst As System.Data.DataSet, ByRef nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetConditionCheckPalletData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetConditionCheckPalletData(ByVal szPalletNumber As String, ByRef dst As System.Data.DataSet, ByVal nSiteID As Integer, ByVal nMaterialGroupID As Integer, ByVal szMarketHold As String, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/DoINeedADonor", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function DoINeedADonor(ByVal szDefects As String, ByVal bIsFenlaria As Boolean, ByRef bNeedDonor As Boolean, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CheckPalletIsOkToCCK", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function CheckPalletIsOkToCCK(ByVal szPalletNumber As String, ByRef szPackRun As String, ByVal bIsFenlaria As Boolean, ByRef szMessageToUser As String, ByRef szErrorMessage As String, ByVal nDelReqNumber As Long) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SendCCKToQM", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function SendCCKToQM(ByVal bIsFenlaria As Boolean, ByRef dst As System.Data.DataSet, ByRef szMessageToUser As String, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ItemTransfer", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function ItemTransfer(ByRef szErrorMessage As String, ByRef dst As System.Data.DataSet) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/TransferBins", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function TransferBins(ByRef errmsg As String, ByRef dsBinInfo As System.Data.DataSet, ByVal appUserID As Integer, ByVal deviceName As String, ByVal objTransferType As BinTransferType) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/TransferBinsInternal", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function TransferBinsInternal(ByRef errmsg As String, ByRef dsBinInfo As System.Data.DataSet, ByVal appUserID As Integer, ByVal deviceName As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ReceiptBins", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function ReceiptBins(ByRef errmsg As String, ByRef dsBinInfo As System.Data.DataSet, ByVal nAppUserID As Integer, ByVal bAppendBinsToExistingLoad As Boolean, ByVal nProduceID As Integer) As Object()
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/TipBin", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function TipBin(ByRef errmsg As String, ByVal nAppuserID As Integer, ByVal szBinNumber As String, ByVal nGraderID As Integer, ByVal nPackrunID As Integer, ByVal nPackScheduleID As Integer, ByVal dTipDate As Date, ByVal nSiteID As Integer, ByRef bNonMatchingLot As Boolean, ByVal bSkipMatchingLot As Boolean, ByRef dst As System.Data.DataSet) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetCurrentPackruns", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetCurrentPackruns(ByVal nGraderID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetBinsTippedForPackrun", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetBinsTippedForPackrun(ByVal nPackrunID As Integer, ByRef dst As System.Data.DataSet, ByRef errmsg As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UntipBin", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function UntipBin(ByVal szBinNumber As String, ByVal nAppUserID As Integer, ByVal nPackRunID As Integer, ByRef dst As System.Data.DataSet, ByRef errmsg As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Enquiry", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function Enquiry(ByVal szItem As String, ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PalletValidationEnquiry", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function PalletValidationEnquiry(ByVal szItem As String, ByRef dst As System.Data.DataSet, ByVal nProductionFacilityID As Integer, ByVal bAllowCarded As Boolean, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/EnquiryFromTablet", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function EnquiryFromTablet(ByVal szItem As String, ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetKiwiFreshDLLVersion", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetKiwiFreshDLLVersion() As String
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/KiwifreshDllTest", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function KiwifreshDllTest() As String
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPacksForPallet", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetPacksForPallet(ByVal szPalletNumber As String, ByRef dst As System.Data.DataSet, ByVal bGetPacks As Boolean, ByVal bDeletedPacks As Boolean, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPalletForPack", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetPalletForPack(ByVal szPackNumber As String, ByRef szTempPC As String, ByRef szPalletNumber As String, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPalletForFreshPackPack", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetPalletForFreshPackPack(ByVal szPackNumber As String, ByRef szPalletNumber As String, ByRef nPackCount As Integer, ByRef nFullPackCount As Integer, ByVal bAllowCarded As Boolean, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/DeletePacks", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function DeletePacks(ByRef dst As System.Data.DataSet, ByVal bDelete As Boolean, ByVal nMaterialGroupID As Integer, ByRef errmsg As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/MovePacks", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function MovePacks(ByVal szSourcePallet As String, ByVal szDestinationPallet As String, ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/TransferPalletToCoolStore", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function TransferPalletToCoolStore(ByVal szPalletNumber As String, ByVal nAppUserID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SetInventoryLocation", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function SetInventoryLocation(ByRef dtLocations As System.Data.DataTable, ByRef errmsg As String, ByVal nAppUserID As Integer, ByVal nMaterialGroupID As Integer, ByRef col As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SetInventoryLocationFromTablet", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function SetInventoryLocationFromTablet(ByRef dtLocations As System.Data.DataTable, ByRef errmsg As String, ByVal nMaterialGroupID As Integer, ByRef col As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UnlockPalletFromFreshTouchUse", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function UnlockPalletFromFreshTouchUse(ByVal nMaterialGroupID As Integer, ByVal szPallet As String, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SendEmptyBinTransfer", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function SendEmptyBinTransfer(ByVal dst As System.Data.DataSet, ByVal nSiteID As Integer, ByVal nMaterialGroupID As Integer, ByVal nAppUserID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetBinAuditData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetBinAuditData(ByVal szRoom As String, ByVal szRow As String, ByVal nSiteID As Integer, ByVal nAppUserID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SendBinAuditData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function SendBinAuditData(ByVal szRoom As String, ByVal szRow As String, ByVal nSiteID As Integer, ByVal nAppUserID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPreLoadOrderSummaryData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetPreLoadOrderSummaryData(ByVal szSite As String, ByVal szDelReq As String, ByVal szEnvelope As String, ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SendPreLoadedPalletToFreshPack", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function SendPreLoadedPalletToFreshPack(ByRef ds As System.Data.DataSet, ByVal szSite As String, ByVal szUser As String, ByVal szPallet As String, ByVal szDeliveryRequestNumber As String, ByVal nMaterialGroupID As Integer, ByVal bOrderManagement As Boolean, ByVal bRemovePallet As Boolean, ByVal bAutoRemoveAllocationOnRemove As Boolean, ByRef nPreloadedQty As Integer, ByVal bStrictValidation As Boolean, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SendRepackDataToKiwi", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function SendRepackDataToKiwi(ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UndeletePack", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function UndeletePack(ByVal nMaterialGroupID As Integer, ByVal szPackID As String, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/AttachPackToPallet", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function AttachPackToPallet(ByVal nMaterialGroupID As Integer, ByVal szPackID As String, ByVal szPallet As String, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PrintPalletCard", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function PrintPalletCard(ByVal nMaterialGroupID As Integer, ByVal szPalletNumber As String, ByVal szPrinter As String, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PrintFreshPackPalletCard", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function PrintFreshPackPalletCard(ByVal nMaterialGroupID As Integer, ByVal szPalletNumber As String, ByVal szPrinter As String, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SendRepalOnDataToKiwi", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function SendRepalOnDataToKiwi(ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CreateNewPallet", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function CreateNewPallet(ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetOrderDataBySite", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetOrderDataBySite(ByVal szSite As String, ByVal nMaterialGroupID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetPalletsRequiringRepackOff", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetPalletsRequiringRepackOff(ByVal nMaterialGroupID As Integer, ByVal szSite As String, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/DeleteRepackOffPallet", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function DeleteRepackOffPallet(ByVal nPalletsRequiringReworkID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/DeleteAllRepackOffPallets", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function DeleteAllRepackOffPallets(ByVal szSite As String, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetSinglePackIDData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetSinglePackIDData(ByVal nMaterialGroupID As Integer, ByVal szPackID As String, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetRollingRepalMaterials", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetRollingRepalMaterials(ByVal nMaterialGroupID As Integer, ByVal szSourceMaterial As String, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetChangePackTypeValidMaterials", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetChangePackTypeValidMaterials(ByVal szMaterial As String, ByVal nMaterialGroupID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetRepalPallet", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetRepalPallet(ByVal szPallet As String, ByVal nMaterialGroupID As Integer, ByVal szSite As String, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SendRepalDataToKiwi", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function SendRepalDataToKiwi(ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetRepalMaterials", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetRepalMaterials(ByVal szSourceMaterial As String, ByVal nMaterialGroupID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SendChangePackTypeDataToKiwi", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function SendChangePackTypeDataToKiwi(ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String, ByVal szNewMaterial As String, ByVal szNewPackType As String, ByVal szPlant As String, ByVal szPackIndicator As String, ByVal szPackLabel As String, ByVal szCustomerLabel As String, ByVal szSubBrand As String, ByVal szConditioningIndicator As String, ByVal szTrialPackagingIndicator As String, ByVal szTemperatureIndicator As String, ByVal szPCReference As String, ByVal szPCNote As String, ByVal szPCNote2 As String, ByVal szLabelIndicator As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetCoolstoreRooms", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetCoolstoreRooms(ByVal szSite As String, ByVal nMaterialGroupID As Integer, ByRef dst As System.Data.DataSet, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetLoadoutValidationData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function GetLoadoutValidationData(ByVal szEnvelope As String, ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SendLoadoutValidationDataToFreshPack", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function SendLoadoutValidationDataToFreshPack(ByRef dst As System.Data.DataSet, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SendPalletTemperatureDataToKiwi", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute()>  _
        Function SendPalletTemperatureDataToKiwi(ByRef szData As String, ByVal szUser As String, ByVal nMaterialGroupID As Integer, ByRef szErrorMessage As String) As Boolean
    End Interface
End Namespace
