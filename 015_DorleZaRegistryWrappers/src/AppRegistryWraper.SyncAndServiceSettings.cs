/*
 * Exposes application settings as typed properties on the partial AppRegistryWraper. Each property
 * passes straight through to the storage helpers inherited from BaseAppRegistryWrapper. Every
 * property uses SECTION_General with its own key constant. The getter hands a helper a fallback
 * value and converts the result where needed, and the setter converts the value the other way
 * before storing it. No value is cached in this part of the class, so every read calls a helper
 * again and sees whatever the last write left. Three properties keep integer ID lists as
 * comma-separated text and silently absorb parse failures when read.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.VisualBasic.CompilerServices;
using Torvovia.Core.RegistryWrappers;
using Torvovia.Interfaces;
using System.Drawing;
namespace DorleZa.RegistryWrappers
{
  #region class: AppRegistryWrapper

  // ------------------------------------------------------------------------
  public partial class AppRegistryWraper : BaseAppRegistryWrapper
  {
    #region properties...

    /// <summary>
    /// Flags in this style are stored as text. The setter writes Conversions.ToString(value), which
    /// is "True" or "False". The getter passes "False" as the fallback and runs the result through
    /// Conversions.ToBoolean. That conversion also accepts numeric text, where non-zero is true,
    /// but other text such as "yes" raises InvalidCastException, and nothing here catches it. Most
    /// later flags use GetBoolean/SetBoolean instead, so the two groups go through different base
    /// helpers.
    /// </summary>
    public bool EnableOfflineReceiptSyncTimer { get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_EnableOfflineReceiptSyncTimer, Conversions.ToString(false))); } set { SetValue(SECTION_General, KEY_EnableOfflineReceiptSyncTimer, Conversions.ToString(value)); } }
    public bool DefaultToBulkMode { get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_DefaultToBulkMode, Conversions.ToString(false))); } set { SetValue(SECTION_General, KEY_DefaultToBulkMode, Conversions.ToString(value)); } }
    public bool ShowPackagingMaterialSetOnPackType { get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_ShowPackagingMaterialSetOnPackType, Conversions.ToString(false))); } set { SetValue(SECTION_General, KEY_ShowPackagingMaterialSetOnPackType, Conversions.ToString(value)); } }
    public bool SyncOfflineReceiptsToStagingArea { get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_SyncOfflineReceiptsToStagingArea, Conversions.ToString(false))); } set { SetValue(SECTION_General, KEY_SyncOfflineReceiptsToStagingArea, Conversions.ToString(value)); } }
    public bool PoolSalesByTCE { get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_PoolSalesByTCE, Conversions.ToString(false))); } set { SetValue(SECTION_General, KEY_PoolSalesByTCE, Conversions.ToString(value)); } }
    public bool AllowPickerSelectionOnReceipt { get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_AllowPickerSelectionOnReceipt, Conversions.ToString(false))); } set { SetValue(SECTION_General, KEY_AllowPickerSelectionOnReceipt, Conversions.ToString(value)); } }
    public bool EnableBankingExport { get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_EnableBankingExport, Conversions.ToString(false))); } set { SetValue(SECTION_General, KEY_EnableBankingExport, Conversions.ToString(value)); } }
    public bool EnableBankingReexport { get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_EnableBankingReexport, Conversions.ToString(false))); } set { SetValue(SECTION_General, KEY_EnableBankingReexport, Conversions.ToString(value)); } }
    /// <summary>
    /// -1 is handed to GetInteger as the fallback here, unlike the other format IDs in this file,
    /// which fall back to 1 or 3.
    /// </summary>
    public int BankingExportFormatId { get { return GetInteger(SECTION_General, KEY_BankingExportFormatId, -1); } set { SetInteger(SECTION_General, KEY_BankingExportFormatId, value); } }
    public string BankingExportFilePath { get { return GetValue(SECTION_General, KEY_BankingExportFilePath, ""); } set { SetValue(SECTION_General, KEY_BankingExportFilePath, value); } }
    /// <summary>
    /// Unlike its neighbours, this flag falls back to 0.ToString(), the text "0", not "False".
    /// Conversions.ToBoolean("0") is false, so the default result is the same. The setter still
    /// writes "True"/"False", though, so the stored form and the fallback differ.
    /// </summary>
    public bool CreateStockByPallet { get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_CreateStockByPallet, 0.ToString())); } set { SetValue(SECTION_General, KEY_CreateStockByPallet, Conversions.ToString(value)); } }
    public string DefaultSubject { get { return GetValue(SECTION_General, KEY_DefaultSubject, ""); } set { SetValue(SECTION_General, KEY_DefaultSubject, value); } }
    /// <summary>
    /// DefaultBody goes through GetText/SetText, while DefaultSubject beside it uses
    /// GetValue/SetValue. The two strings are therefore handled by different base helpers, even
    /// though both fall back to "".
    /// </summary>
    public string DefaultBody { get { return GetText(SECTION_General, KEY_DefaultBody, ""); } set { SetText(SECTION_General, KEY_DefaultBody, value); } }
    /// <summary>
    /// Integer settings pass their fallback straight to GetInteger, here 5. The setter stores
    /// whatever int it is given, and this class does no range check.
    /// </summary>
    public int OfflineHarvestEventRange { get { return GetInteger(SECTION_General, KEY_OfflineHarvestEventRange, 5); } set { SetInteger(SECTION_General, KEY_OfflineHarvestEventRange, value); } }
    public int InvoiceNumberFormatId { get { return GetInteger(SECTION_General, KEY_InvoiceNumberFormatId, 1); } set { SetInteger(SECTION_General, KEY_InvoiceNumberFormatId, value); } }
    /// <summary>
    /// ReceiptSyncInProgress, PackSummaryPushInProgress and SohPushInProgress are plain stored
    /// flags. Setting one writes through SetBoolean at once, and nothing in this class resets it,
    /// so it stays true until some code sets it back to false.
    /// </summary>
    public bool ReceiptSyncInProgress { get { return GetBoolean(SECTION_General, KEY_ReceiptSyncInProgress, false); } set { SetBoolean(SECTION_General, KEY_ReceiptSyncInProgress, value); } }
    public bool EnableBCTICoverPage { get { return GetBoolean(SECTION_General, KEY_EnableBCTICoverPage, false); } set { SetBoolean(SECTION_General, KEY_EnableBCTICoverPage, value); } }
    public int ReceiptSyncServiceSendInterval { get { return GetInteger(SECTION_General, KEY_ReceiptSyncServiceSendInterval, 30); } set { SetInteger(SECTION_General, KEY_ReceiptSyncServiceSendInterval, value); } }
    public bool SetInwardsDatesOnPackrun { get { return GetBoolean(SECTION_General, KEY_SetInwardsDatesOnPackrun, false); } set { SetBoolean(SECTION_General, KEY_SetInwardsDatesOnPackrun, value); } }
    public bool EnablePlantingStatus { get { return GetBoolean(SECTION_General, KEY_EnablePlantingStatus, false); } set { SetBoolean(SECTION_General, KEY_EnablePlantingStatus, value); } }
    public bool ApportionReceiptWeight { get { return GetBoolean(SECTION_General, KEY_ApportionReceiptWeight, false); } set { SetBoolean(SECTION_General, KEY_ApportionReceiptWeight, value); } }
    public bool EnableCertifiedSmutFree { get { return GetBoolean(SECTION_General, KEY_EnableCertifiedSmutFree, false); } set { SetBoolean(SECTION_General, KEY_EnableCertifiedSmutFree, value); } }
    public bool IncludeMarketOnPackrun { get { return GetBoolean(SECTION_General, KEY_IncludeMarketOnPackrun, false); } set { SetBoolean(SECTION_General, KEY_IncludeMarketOnPackrun, value); } }
    public bool PackSummaryPushInProgress { get { return GetBoolean(SECTION_General, KEY_PackSummaryPushInProgress, false); } set { SetBoolean(SECTION_General, KEY_PackSummaryPushInProgress, value); } }
    public bool SohPushInProgress { get { return GetBoolean(SECTION_General, KEY_SohPushInProgress, false); } set { SetBoolean(SECTION_General, KEY_SohPushInProgress, value); } }
    /// <summary>
    /// SohServiceSendInterval falls back to 1, while ReceiptSyncServiceSendInterval falls back to
    /// 30. Both are plain ints with no lower bound here, so 0 or a negative number passes through
    /// unchanged.
    /// </summary>
    public int SohServiceSendInterval { get { return GetInteger(SECTION_General, KEY_SohServiceSendInterval, 1); } set { SetInteger(SECTION_General, KEY_SohServiceSendInterval, value); } }
    /// <summary>
    /// Date settings are kept as text. The getter reads the text with GetText and turns it into a
    /// DateTime with FormatDate, and the setter formats the DateTime with FormatDateText before
    /// SetText. The fallback "31/12/2099" is in day/month/year order and goes through the same
    /// FormatDate call, so the default only comes out as a date if FormatDate reads that layout.
    /// </summary>
    public DateTime AutoStockDeletionTime { get { return FormatDate(GetText(SECTION_General, KEY_AutoStockDeletionTime, "31/12/2099")); } set { SetText(SECTION_General, KEY_AutoStockDeletionTime, FormatDateText(value)); } }
    public int AutoStockDeletionReasonId { get { return GetInteger(SECTION_General, KEY_AutoStockDeletionReasonId, 0); } set { SetInteger(SECTION_General, KEY_AutoStockDeletionReasonId, value); } }
    public int AutoStockDeletionDays { get { return GetInteger(SECTION_General, KEY_AutoStockDeletionDays, 5); } set { SetInteger(SECTION_General, KEY_AutoStockDeletionDays, value); } }
    /// <summary>
    /// This switch is stored as "True"/"False" text. The deletion time, reason ID and day count
    /// above are separate keys with their own fallbacks (31/12/2099, 0 and 5), so turning the
    /// switch off leaves them as they are.
    /// </summary>
    public bool AutoStockDeletion { get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_AutoStockDeletion, Conversions.ToString(false))); } set { SetValue(SECTION_General, KEY_AutoStockDeletion, Conversions.ToString(value)); } }
    public int PnlServiceDaysBackToCalculate { get { return GetInteger(SECTION_General, KEY_PnlServiceDaysBackToCalculate, 1); } set { SetInteger(SECTION_General, KEY_PnlServiceDaysBackToCalculate, value); } }
    /// <summary>
    /// Uses the same text-date round trip and 31/12/2099 fallback as AutoStockDeletionTime. The
    /// maintenance flags and instance name below are independent keys, so disabling maintenance
    /// does not change the stored time.
    /// </summary>
    public DateTime DatabaseMaintenanceTime { get { return FormatDate(GetText(SECTION_General, KEY_DatabaseMaintenanceTime, "31/12/2099")); } set { SetText(SECTION_General, KEY_DatabaseMaintenanceTime, FormatDateText(value)); } }
    public bool DatabaseMaintenanceEnabled { get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_DatabaseMaintenanceEnabled, Conversions.ToString(false))); } set { SetValue(SECTION_General, KEY_DatabaseMaintenanceEnabled, Conversions.ToString(value)); } }
    public bool DatabaseMaintenanceEnableServerRestart { get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_DatabaseMaintenanceEnableServerRestart, Conversions.ToString(false))); } set { SetValue(SECTION_General, KEY_DatabaseMaintenanceEnableServerRestart, Conversions.ToString(value)); } }
    public string DatabaseMaintenanceSqlInstanceName { get { return GetValue(SECTION_General, KEY_DatabaseMaintenanceSqlInstanceName, string.Empty); } set { SetValue(SECTION_General, KEY_DatabaseMaintenanceSqlInstanceName, value); } }
    public bool DatabaseMaintenanceTrackDatabaseSize { get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_DatabaseMaintenanceTrackDatabaseSize, Conversions.ToString(false))); } set { SetValue(SECTION_General, KEY_DatabaseMaintenanceTrackDatabaseSize, Conversions.ToString(value)); } }
    public DateTime PnlServiceSendTime { get { return FormatDate(GetText(SECTION_General, KEY_PnlServiceSendTime, "31/12/2099")); } set { SetText(SECTION_General, KEY_PnlServiceSendTime, FormatDateText(value)); } }
    public DateTime SohServiceSendTime { get { return FormatDate(GetText(SECTION_General, KEY_SohServiceSendTime, "31/12/2099")); } set { SetText(SECTION_General, KEY_SohServiceSendTime, FormatDateText(value)); } }
    /// <summary>
    /// Shares KEY_SohServiceSendTime with SohServiceSendTime, giving a raw string view of the same
    /// entry. It reads with GetValue and writes with SetValue rather than GetText/SetText. Its
    /// fallback is Constants.EmptyDateValue.ToString() rather than "31/12/2099". Its setter stores
    /// the text as given, without FormatDateText, and the DateTime property later reads that same
    /// text through FormatDate.
    /// </summary>
    public string SohServiceSendTimeString { get { return GetValue(SECTION_General, KEY_SohServiceSendTime, Constants.EmptyDateValue.ToString()); } set { SetValue(SECTION_General, KEY_SohServiceSendTime, value); } }
    public DateTime PackSummaryServiceSendTime { get { return FormatDate(GetText(SECTION_General, KEY_PackSummaryServiceSendTime, "31/12/2099")); } set { SetText(SECTION_General, KEY_PackSummaryServiceSendTime, FormatDateText(value)); } }
    public bool GrossAfterFreight { get { return GetBoolean(SECTION_General, KEY_GrossAfterFreight, false); } set { SetBoolean(SECTION_General, KEY_GrossAfterFreight, value); } }
    public int PaymentInvoiceFormatId { get { return GetInteger(SECTION_General, KEY_PaymentInvoiceFormatId, 1); } set { SetInteger(SECTION_General, KEY_PaymentInvoiceFormatId, value); } }
    public bool RejectAnalysisAsPercentage { get { return GetBoolean(SECTION_General, KEY_RejectAnalysisAsPercentage, false); } set { SetBoolean(SECTION_General, KEY_RejectAnalysisAsPercentage, value); } }
    /// <summary>
    /// null is the fallback passed to GetImage, so callers should handle a null Image when no logo
    /// is stored.
    /// </summary>
    public Image InvoiceLogo { get { return GetImage(SECTION_General, KEY_InvoiceLogo, null); } set { SetImage(SECTION_General, KEY_InvoiceLogo, value); } }
    /// <summary>
    /// Folder settings are plain strings with an empty fallback. Nothing here checks that the
    /// folder exists or that the text forms a valid path.
    /// </summary>
    public string ScaleRebateExportFolder { get { return GetValue(SECTION_General, KEY_ScaleRebateExportFolder, ""); } set { SetValue(SECTION_General, KEY_ScaleRebateExportFolder, value); } }
    public bool MaintainEntityGstNumber { get { return GetBoolean(SECTION_General, KEY_MaintainEntityGstNumber, false); } set { SetBoolean(SECTION_General, KEY_MaintainEntityGstNumber, value); } }
    public bool SyncInvoiceDataToGardeLin { get { return GetBoolean(SECTION_General, KEY_SyncInvoiceDataToGardeLin, false); } set { SetBoolean(SECTION_General, KEY_SyncInvoiceDataToGardeLin, value); } }
    public bool SpecifyBctiEmail { get { return GetBoolean(SECTION_General, KEY_SpecifyBctiEmail, false); } set { SetBoolean(SECTION_General, KEY_SpecifyBctiEmail, value); } }
    public bool EnablePricingOnFinalisedDespatches { get { return GetBoolean(SECTION_General, KEY_EnablePricingOnFinalisedDespatches, false); } set { SetBoolean(SECTION_General, KEY_EnablePricingOnFinalisedDespatches, value); } }
    /// <summary>
    /// ReceiveGrowerEmailAddressFromWebApi, ValidatePlantingOnPlantedDate and UpdatePlantings are
    /// the only flags in this file with a true fallback. Every other flag falls back to false.
    /// </summary>
    public bool ReceiveGrowerEmailAddressFromWebApi { get { return GetBoolean(SECTION_General, KEY_ReceiveGrowerEmailAddressFromWebApi, true); } set { SetBoolean(SECTION_General, KEY_ReceiveGrowerEmailAddressFromWebApi, value); } }
    public bool GroupPackjobsByGrade { get { return GetBoolean(SECTION_General, KEY_GroupPackjobsByGrade, false); } set { SetBoolean(SECTION_General, KEY_GroupPackjobsByGrade, value); } }
    public bool UseGrowerReturns { get { return GetBoolean(SECTION_General, KEY_UseGrowerReturns, false); } set { SetBoolean(SECTION_General, KEY_UseGrowerReturns, value); } }
    /// <summary>
    /// UseGrowerReturns and this folder are separate keys, so the flag can be on while the folder
    /// is still empty.
    /// </summary>
    public string GrowerReturnExportFolder { get { return GetValue(SECTION_General, KEY_GrowerReturnExportFolder, ""); } set { SetValue(SECTION_General, KEY_GrowerReturnExportFolder, value); } }
    /// <summary>
    /// The three list properties share one scheme. IDs are stored as one comma-separated string,
    /// and each read returns a new List&lt;object&gt; of boxed ints. Changing the returned list
    /// therefore stores nothing until the list is assigned back through the setter.
    /// </summary>
    public List<object> ReportingExportGradeIds
    {
      get
      {
        List<object> returnValues = new List<object>();
        try
        {
          // The fallback "" splits into a single empty entry, and Conversions.ToInteger("")
          // throws. The catch then leaves the list empty, so an unset key yields an empty list,
          // not an error.
          string value = GetValue(SECTION_General, KEY_ReportingExportGradeIds, "");
          // Split, parse and box run lazily inside AddRange, so a bad entry stops parsing partway.
          // For "4,x,9", 4 is converted first, the exception on "x" ends the loop, and 9 is never
          // read. Each int is boxed so that the list type matches what the setter takes.
          returnValues.AddRange(value.Split(',').Select(id => Conversions.ToInteger(id)).Cast<object>());
        }
        catch (Exception)
        { }
        // The list is returned whatever happened above, and a parse failure is never reported. An
        // empty result can therefore mean no setting or unreadable text.
        return returnValues;
      }
      set
      {
        // String.Join calls ToString on each element, so [3, 17] is written as "3,17" and an empty
        // list as "". The getter reads "" back as an empty list. Elements are not checked to be
        // integers, so one whose text does not parse will stop the getter at that entry. A null
        // list throws at ToArray before anything is stored.
        string idCsv = String.Join(",", value.ToArray());
        SetValue(SECTION_General, KEY_ReportingExportGradeIds, idCsv);
      }
    }
    /// <summary>
    /// Uses the same CSV storage and the same silent-failure read as ReportingExportGradeIds, under
    /// KEY_DefaultOrderStatusIds.
    /// </summary>
    public List<object> DefaultOrderStatusIds
    {
      get
      {
        List<object> returnValues = new List<object>();
        try
        {
          string value = GetValue(SECTION_General, KEY_DefaultOrderStatusIds, "");
          returnValues.AddRange(value.Split(',').Select(id => Conversions.ToInteger(id)).Cast<object>());
        }
        catch (Exception)
        { }
        return returnValues;
      }
      set
      {
        string idCsv = String.Join(",", value.ToArray());
        SetValue(SECTION_General, KEY_DefaultOrderStatusIds, idCsv);
      }
    }
    /// <summary>
    /// Same shape again, read from and written to KEY_DefaultTruckLoadPrintDocumentIds.
    /// </summary>
    public List<object> DefaultTruckLoadPrintDocumentIds
    {
      get
      {
        List<object> returnValues = new List<object>();
        try
        {
          string value = GetValue(SECTION_General, KEY_DefaultTruckLoadPrintDocumentIds, "");
          returnValues.AddRange(value.Split(',').Select(id => Conversions.ToInteger(id)).Cast<object>());
        }
        catch (Exception)
        { }
        return returnValues;
      }
      set
      {
        string idCsv = String.Join(",", value.ToArray());
        SetValue(SECTION_General, KEY_DefaultTruckLoadPrintDocumentIds, idCsv);
      }
    }
    public bool UpdateGraderTemplatesFromMasterData { get { return GetBoolean(SECTION_General, KEY_UpdateGraderTemplatesFromMasterData, false); } set { SetBoolean(SECTION_General, KEY_UpdateGraderTemplatesFromMasterData, value); } }
    public bool ValidatePlantingOnPlantedDate { get { return GetBoolean(SECTION_General, KEY_ValidatePlantingOnPlantedDate, true); } set { SetBoolean(SECTION_General, KEY_ValidatePlantingOnPlantedDate, value); } }
    public bool UseQuickReceipts { get { return GetBoolean(SECTION_General, KEY_UseQuickReceipts, false); } set { SetBoolean(SECTION_General, KEY_UseQuickReceipts, value); } }
    public bool UseSubVariety { get { return GetBoolean(SECTION_General, KEY_UseSubVariety, false); } set { SetBoolean(SECTION_General, KEY_UseSubVariety, value); } }
    public bool UseSeedBatches { get { return GetBoolean(SECTION_General, KEY_UseSeedBatches, false); } set { SetBoolean(SECTION_General, KEY_UseSeedBatches, value); } }
    public bool ApplyIndicatorsOnPackMove { get { return GetBoolean(SECTION_General, KEY_ApplyIndicatorsOnPackMove, false); } set { SetBoolean(SECTION_General, KEY_ApplyIndicatorsOnPackMove, value); } }
    public bool EnablePalletIndicatorOnPackJob { get { return GetBoolean(SECTION_General, KEY_EnablePalletIndicatorOnPackJob, false); } set { SetBoolean(SECTION_General, KEY_EnablePalletIndicatorOnPackJob, value); } }
    public bool EnablePalletTreatments { get { return GetBoolean(SECTION_General, KEY_EnablePalletTreatments, false); } set { SetBoolean(SECTION_General, KEY_EnablePalletTreatments, value); } }
    public bool EnableBulkRecalculateSummaries { get { return GetBoolean(SECTION_General, KEY_EnableBulkRecalculateSummaries, false); } set { SetBoolean(SECTION_General, KEY_EnableBulkRecalculateSummaries, value); } }
    public bool LoadPackerFromCache { get { return GetBoolean(SECTION_General, KEY_LoadPackerFromCache, false); } set { SetBoolean(SECTION_General, KEY_LoadPackerFromCache, value); } }
    public bool AutoLoadActivePackrunOnBatchPrint { get { return GetBoolean(SECTION_General, KEY_AutoLoadActivePackrunOnBatchPrint, false); } set { SetBoolean(SECTION_General, KEY_AutoLoadActivePackrunOnBatchPrint, value); } }
    public bool SendCustomOrderNumberAsBookingRef { get { return GetBoolean(SECTION_General, KEY_SendCustomOrderNumberAsBookingRef, false); } set { SetBoolean(SECTION_General, KEY_SendCustomOrderNumberAsBookingRef, value); } }
    public bool UsePickGangs { get { return GetBoolean(SECTION_General, KEY_UsePickGangs, false); } set { SetBoolean(SECTION_General, KEY_UsePickGangs, value); } }
    public bool EnablePackoutReportEmail { get { return GetBoolean(SECTION_General, KEY_EnablePackoutReportEmail, false); } set { SetBoolean(SECTION_General, KEY_EnablePackoutReportEmail, value); } }
    public bool EnableMarketerOnTransfers { get { return GetBoolean(SECTION_General, KEY_EnableMarketerOnTransfers, false); } set { SetBoolean(SECTION_General, KEY_EnableMarketerOnTransfers, value); } }
    public bool PreventBinOverFilling { get { return GetBoolean(SECTION_General, KEY_PreventBinOverFilling, false); } set { SetBoolean(SECTION_General, KEY_PreventBinOverFilling, value); } }
    public bool PrintBaseLabelWithFirstTempPack { get { return GetBoolean(SECTION_General, KEY_PrintBaseLabelWithFirstTempPack, false); } set { SetBoolean(SECTION_General, KEY_PrintBaseLabelWithFirstTempPack, value); } }
    public bool ShowGrowerNoteOnCombinedPackoutReport { get { return GetBoolean(SECTION_General, KEY_ShowGrowerNoteOnCombinedPackoutReport, false); } set { SetBoolean(SECTION_General, KEY_ShowGrowerNoteOnCombinedPackoutReport, value); } }
    public bool UpdatePlantings { get { return GetBoolean(SECTION_General, KEY_UpdatePlantings, true); } set { SetBoolean(SECTION_General, KEY_UpdatePlantings, value); } }
    public bool AppendSiteCodeToDespatchNumber { get { return GetBoolean(SECTION_General, KEY_AppendSiteCodeToDespatchNumber, false); } set { SetBoolean(SECTION_General, KEY_AppendSiteCodeToDespatchNumber, value); } }
    /// <summary>
    /// DefaultExportGradeId, DefaultScaleRebateId, DefaultGardeLinApiConnectionId,
    /// DefaultPickingMethodId and DefaultAppUserId all pass 0 as their fallback. Whether 0 matches
    /// a real record is not decided here.
    /// </summary>
    public int DefaultExportGradeId { get { return GetInteger(SECTION_General, KEY_DefaultExportGradeId, 0); } set { SetInteger(SECTION_General, KEY_DefaultExportGradeId, value); } }
    public bool EnableBinWeightAtTipping { get { return GetBoolean(SECTION_General, KEY_EnableBinWeightAtTipping, false); } set { SetBoolean(SECTION_General, KEY_EnableBinWeightAtTipping, value); } }
    public bool IncludePackoutReportText { get { return GetBoolean(SECTION_General, Key_IncludePackoutReportText, false); } set { SetBoolean(SECTION_General, Key_IncludePackoutReportText, value); } }
    /// <summary>
    /// 3 is this setting's fallback. This class does not check that the stored ID names a known
    /// format.
    /// </summary>
    public int PackrunCodeFormatId { get { return GetInteger(SECTION_General, KEY_PackrunCodeFormatId, 3); } set { SetInteger(SECTION_General, KEY_PackrunCodeFormatId, value); } }
    public int DefaultScaleRebateId { get { return GetInteger(SECTION_General, KEY_DefaultScaleRebateId, 0); } set { SetInteger(SECTION_General, KEY_DefaultScaleRebateId, value); } }
    public bool EnableBulkLabelPrinting { get { return GetBoolean(SECTION_General, KEY_EnableBulkLabelPrinting, false); } set { SetBoolean(SECTION_General, KEY_EnableBulkLabelPrinting, value); } }
    public bool CustomerGroupByPackjob { get { return GetBoolean(SECTION_General, KEY_CustomerGroupByPackjob, false); } set { SetBoolean(SECTION_General, KEY_CustomerGroupByPackjob, value); } }
    public int DefaultGardeLinApiConnectionId { get { return GetInteger(SECTION_General, KEY_DefaultGardeLinApiConnectionId, 0); } set { SetInteger(SECTION_General, KEY_DefaultGardeLinApiConnectionId, value); } }
    public bool PrintCustomerLabels { get { return GetBoolean(SECTION_General, KEY_PrintCustomerLabels, false); } set { SetBoolean(SECTION_General, KEY_PrintCustomerLabels, value); } }
    public bool PickDaysOnPackrun { get { return GetBoolean(SECTION_General, KEY_PickDaysOnPackrun, false); } set { SetBoolean(SECTION_General, KEY_PickDaysOnPackrun, value); } }
    public bool TippedWeightFromPackedWeight { get { return GetBoolean(SECTION_General, KEY_TippedWeightFromPackedWeight, false); } set { SetBoolean(SECTION_General, KEY_TippedWeightFromPackedWeight, value); } }
    /// <summary>
    /// TcpIpPrintLogFolder and EnableTcpIpPrintLogging are separate keys, so enabling logging does
    /// not give the folder a value.
    /// </summary>
    public string TcpIpPrintLogFolder { get { return GetValue(SECTION_General, KEY_TcpIpPrintLogFolder, ""); } set { SetValue(SECTION_General, KEY_TcpIpPrintLogFolder, value); } }
    public bool EnableTcpIpPrintLogging { get { return GetBoolean(SECTION_General, KEY_EnableTcpIpPrintLogging, false); } set { SetBoolean(SECTION_General, KEY_EnableTcpIpPrintLogging, value); } }
    public int DefaultPickingMethodId { get { return GetInteger(SECTION_General, KEY_DefaultPickingMethodId, 0); } set { SetInteger(SECTION_General, KEY_DefaultPickingMethodId, value); } }
    public bool HidePackNumber { get { return GetBoolean(SECTION_General, KEY_HidePackNumber, false); } set { SetBoolean(SECTION_General, KEY_HidePackNumber, value); } }
    public bool EnableTcpIpPrinting { get { return GetBoolean(SECTION_General, KEY_EnableTcpIpPrinting, false); } set { SetBoolean(SECTION_General, KEY_EnableTcpIpPrinting, value); } }
    public bool UseDalvaTroDocuments { get { return GetBoolean(SECTION_General, KEY_UseDalvaTroDocuments, false); } set { SetBoolean(SECTION_General, KEY_UseDalvaTroDocuments, value); } }
    /// <summary>
    /// GardeLinApiKeySecret, GardeLinApiKey and GardeLinWebApiUrl go through GetText/SetText with
    /// empty fallbacks. EnableGardeLinWebApi is a separate boolean key, and nothing here checks
    /// that the text values are filled in when it is true.
    /// </summary>
    public string GardeLinApiKeySecret { get { return GetText(SECTION_General, KEY_GardeLinApiKeySecret, ""); } set { SetText(SECTION_General, KEY_GardeLinApiKeySecret, value); } }
    public string GardeLinApiKey { get { return GetText(SECTION_General, KEY_GardeLinApiKey, ""); } set { SetText(SECTION_General, KEY_GardeLinApiKey, value); } }
    public string GardeLinWebApiUrl { get { return GetText(SECTION_General, KEY_GardeLinWebApiUrl, ""); } set { SetText(SECTION_General, KEY_GardeLinWebApiUrl, value); } }
    public bool EnableGardeLinWebApi { get { return GetBoolean(SECTION_General, KEY_EnableGardeLinWebApi, false); } set { SetBoolean(SECTION_General, KEY_EnableGardeLinWebApi, value); } }
    public bool SendOriginalSupplierForPrepackRuns { get { return GetBoolean(SECTION_General, KEY_SendOriginalSupplierForPrepackRuns, false); } set { SetBoolean(SECTION_General, KEY_SendOriginalSupplierForPrepackRuns, value); } }
    public bool UseScaleRebates { get { return GetBoolean(SECTION_General, KEY_UseScaleRebates, false); } set { SetBoolean(SECTION_General, KEY_UseScaleRebates, value); } }
    public int DefaultAppUserId { get { return GetInteger(SECTION_General, KEY_DefaultAppUserId, 0); } set { SetInteger(SECTION_General, KEY_DefaultAppUserId, value); } }
    /// <summary>
    /// This is another text-stored date with the 31/12/2099 fallback. Before any calculation date
    /// has been stored, the getter returns whatever FormatDate makes of that text, so comparisons
    /// against the current date need to allow for it.
    /// </summary>
    public DateTime PackagingMaterialLastBulkCalculationDate { get { return FormatDate(GetText(SECTION_General, KEY_PackagingMaterialLastBulkCalculationDate, "31/12/2099")); } set { SetText(SECTION_General, KEY_PackagingMaterialLastBulkCalculationDate, FormatDateText(value)); } }
    #endregion properties...
  }
  #endregion class: AppRegistryWrapper

}
