/*
 * Typed application settings for the partial AppRegistryWraper, each read from and written to one
 * key under SECTION_General or SECTION_Organisation. The work is done by accessors inherited from
 * BaseAppRegistryWrapper. Flags mostly go through GetBoolean/SetBoolean, and some numbers through
 * GetInteger/SetInteger or GetDouble/SetDouble. Other numbers and some flags are written as text
 * with SetValue and parsed back with the Visual Basic runtime's Conversions helpers. No fields are
 * declared here, so each get or set calls an inherited accessor. SeasonId is the one property
 * whose fallback comes from another setting, DefaultSeasonId.
 */
using Microsoft.VisualBasic.CompilerServices;
using Torvovia.Core.RegistryWrappers;
using System;

namespace DorleZa.RegistryWrappers
{
    public partial class AppRegistryWraper : BaseAppRegistryWrapper
    {
        /// <summary>
        /// Flag in the General section. The third argument to GetBoolean is the fallback for the
        /// getter, false here, as for most flags in this file.
        /// </summary>
        public bool UseSendGrid
        {
            get => GetBoolean(SECTION_General, KEY_UseSendGrid, false);
            set => SetBoolean(SECTION_General, KEY_UseSendGrid, value);
        }

        /// <summary>
        /// One of the few flags whose getter fallback is true, so it reads as on until something
        /// stores otherwise.
        /// </summary>
        public bool UseOptimisedPalletReport
        {
            // The true fallback means code that checks this flag takes the enabled path unless the
            // key holds a false value.
            get => GetBoolean(SECTION_General, KEY_UseOptimisedPalletReport, true);
            set => SetBoolean(SECTION_General, KEY_UseOptimisedPalletReport, value);
        }

        /// <summary>
        /// Plain text setting. The getter passes an empty string as its fallback, and the setter
        /// writes the value through SetValue without any check on the tax code's format.
        /// </summary>
        public string DefaultMyobArGstTaxCode
        {
            get => this.GetValue(SECTION_General, KEY_DefaultMyobArGstTaxCode, "");
            set => this.SetValue(SECTION_General, KEY_DefaultMyobArGstTaxCode, value);
        }

        /// <summary>
        /// Text setting paired with DefaultThroughputCostAccountCode. Both use the General section
        /// and an empty-string fallback.
        /// </summary>
        public string DefaultThroughputCostTaxCode
        {
            get => this.GetValue(SECTION_General, KEY_DefaultThroughputCostTaxCode, "");
            set => this.SetValue(SECTION_General, KEY_DefaultThroughputCostTaxCode, value);
        }

        public string DefaultThroughputCostAccountCode
        {
            get => this.GetValue(SECTION_General, KEY_DefaultThroughputCostAccountCode, "");
            set => this.SetValue(SECTION_General, KEY_DefaultThroughputCostAccountCode, value);
        }

        /// <summary>
        /// Flag read with a false fallback. Nothing in this class ties it to any other setting.
        /// </summary>
        public bool UseWinSCP
        {
            get => GetBoolean(SECTION_General, KEY_UseWinSCP, false);
            set => SetBoolean(SECTION_General, KEY_UseWinSCP, value);
        }

        /// <summary>
        /// Account name and number are stored under separate keys. Setting one does not update the
        /// other.
        /// </summary>
        public string MyobARAccountName
        {
            get => this.GetValue(SECTION_General, KEY_MyobARAccountName, "");
            set => this.SetValue(SECTION_General, KEY_MyobARAccountName, value);
        }
        
        public string MyobARAccountNo
        {
            get => this.GetValue(SECTION_General, KEY_MyobARAccountNo, "");
            set => this.SetValue(SECTION_General, KEY_MyobARAccountNo, value);
        }

        /// <summary>
        /// Integer stored as text. The setter writes value.ToString(), and the getter parses the
        /// result back with Conversions.ToInteger.
        /// </summary>
        public int AutoPODefaultFacilityId
        {
            // The fallback is written (-1).ToString() because -1.ToString() would apply unary
            // minus to a string and not compile. Text that isn't numeric, such as "abc", makes
            // Conversions.ToInteger throw InvalidCastException.
            get => Conversions.ToInteger(GetValue(SECTION_General, KEY_AutoPODefaultFacilityId, (-1).ToString()));
            set => SetValue(SECTION_General, KEY_AutoPODefaultFacilityId, value.ToString());
        }

        /// <summary>
        /// Same text round trip as AutoPODefaultFacilityId, but the fallback is "1", so the getter
        /// yields 1 when the inherited GetValue hands back the default.
        /// </summary>
        public int DefaultJobNumberId
        {
            get => Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultJobNumberId, 1.ToString()));
            set => SetValue(SECTION_General, KEY_DefaultJobNumberId, value.ToString());
        }

        public bool ProcessImportDirectlyFromFtp
        {
            get => GetBoolean(SECTION_General, KEY_ProcessImportDirectlyFromFtp, false);
            set => SetBoolean(SECTION_General, KEY_ProcessImportDirectlyFromFtp, value);
        }

        /// <summary>
        /// Integer interval with a fallback of 1. The setter accepts any int, including 0 or
        /// negative values; no range is enforced here.
        /// </summary>
        public int PurchaseOrderDownloadInterval
        {
            // Parsing goes through Conversions.ToInteger, so the stored text must be numeric or
            // the getter throws.
            get => Conversions.ToInteger(GetValue(SECTION_General, KEY_PurchaseOrderDownloadInterval, 1.ToString()));
            set => SetValue(SECTION_General, KEY_PurchaseOrderDownloadInterval, value.ToString());
        }

        /// <summary>
        /// Flag with a false fallback. Each of the flags below follows the same
        /// GetBoolean/SetBoolean pattern unless noted.
        /// </summary>
        public bool AutoDownloadOrders
        {
            get => GetBoolean(SECTION_General, KEY_AutoDownloadOrders, false);
            set => SetBoolean(SECTION_General, KEY_AutoDownloadOrders, value);
        }

        public bool EnableMultiSelectOnSeedBatchPutOut
        {
            get => GetBoolean(SECTION_General, KEY_EnableMultiSelectOnSeedBatchPutOut, false);
            set => SetBoolean(SECTION_General, KEY_EnableMultiSelectOnSeedBatchPutOut, value);
        }

        public bool SetPackrunStartDateWhenActive
        {
            get => GetBoolean(SECTION_General, KEY_SetPackrunStartDateWhenActive, false);
            set => SetBoolean(SECTION_General, KEY_SetPackrunStartDateWhenActive, value);
        }

        public bool AllowMixedGrowerBinPayments
        {
            get => GetBoolean(SECTION_General, KEY_AllowMixedGrowerBinPayments, false);
            set => SetBoolean(SECTION_General, KEY_AllowMixedGrowerBinPayments, value);
        }

        public bool StopBinTippingOnCompletedRun
        {
            get => GetBoolean(SECTION_General, KEY_StopBinTippingOnCompletedRun, false);
            set => SetBoolean(SECTION_General, KEY_StopBinTippingOnCompletedRun, value);
        }

        /// <summary>
        /// Boolean in the General section whose getter fallback is false.
        /// </summary>
        public bool PurchaseOrderUseSSL
        {
            get => GetBoolean(SECTION_General, KEY_PurchaseOrderUseSSL, false);
            set => SetBoolean(SECTION_General, KEY_PurchaseOrderUseSSL, value);
        }

        /// <summary>
        /// Paired with AutoLocateLocation, an integer kept under its own key with a fallback of 0.
        /// The two are read and written independently.
        /// </summary>
        public bool AutoLocatePalletOnCreation
        {
            get => GetBoolean(SECTION_General, KEY_AutoLocatePalletOnCreation, false);
            set => SetBoolean(SECTION_General, KEY_AutoLocatePalletOnCreation, value);
        }

        public int AutoLocateLocation
        {
            // The fallback text "0" parses to 0 through Conversions.ToInteger.
            get => Conversions.ToInteger(GetValue(SECTION_General, KEY_AutoLocateLocation, 0.ToString()));
            set => SetValue(SECTION_General, KEY_AutoLocateLocation, value.ToString());
        }

        public bool DefaultDeleteToPalletTab
        {
            get => GetBoolean(SECTION_General, KEY_DefaultDeleteToPalletTab, false);
            set => SetBoolean(SECTION_General, KEY_DefaultDeleteToPalletTab, value);
        }

        /// <summary>
        /// Text setting whose getter supplies a non-empty fallback, unlike the other strings here.
        /// The setter stores whatever text it is given without validating it.
        /// </summary>
        public string RapidPackPrinterIp
        {
            get => this.GetValue(SECTION_General, KEY_RapidPackPrinterIp, "127.0.0.1");
            set => this.SetValue(SECTION_General, KEY_RapidPackPrinterIp, value);
        }

        /// <summary>
        /// Integer stored as text with a fallback of -1. The key constant is passed as
        /// Key_DefaultPresizedPalletTypeId.
        /// </summary>
        public int DefaultPresizedPalletTypeId
        {
            // Parses the stored text with Conversions.ToInteger. (-1).ToString() supplies "-1"
            // when nothing is stored.
            get => Conversions.ToInteger(GetValue(SECTION_General, Key_DefaultPresizedPalletTypeId, (-1).ToString()));
            set => SetValue(SECTION_General, Key_DefaultPresizedPalletTypeId, value.ToString());
        }

        public bool IncludePackagingSummary
        {
            get => GetBoolean(SECTION_General, KEY_IncludePackagingSummary, false);
            set => SetBoolean(SECTION_General, KEY_IncludePackagingSummary, value);
        }

        /// <summary>
        /// URL kept as plain text with an empty fallback. Nothing here checks that it is well
        /// formed.
        /// </summary>
        public string MafApiUrl
        {
            get => this.GetValue(SECTION_General, KEY_MafApiUrl, "");
            set => this.SetValue(SECTION_General, KEY_MafApiUrl, value);
        }

        public bool EnableMafIntegration
        {
            get => GetBoolean(SECTION_General, KEY_EnableMafIntegration, false);
            set => SetBoolean(SECTION_General, KEY_EnableMafIntegration, value);
        }

        public bool SetToPackedWhenCopyingFromPackrun
        {
            get => GetBoolean(SECTION_General, KEY_SetToPackedWhenCopyingFromPackrun, false);
            set => SetBoolean(SECTION_General, KEY_SetToPackedWhenCopyingFromPackrun, value);
        }

        /// <summary>
        /// Footer text with an empty fallback. The setter writes the value through SetValue as
        /// given.
        /// </summary>
        public string OrganisationReportFooter
        {
            get => this.GetValue(SECTION_General, KEY_OrganisationReportFooter, "");
            set => this.SetValue(SECTION_General, KEY_OrganisationReportFooter, value);
        }

        public bool UsePendingStatusForAldiImport
        {
            get => GetBoolean(SECTION_General, KEY_UsePendingStatusForAldiImport, false);
            set => SetBoolean(SECTION_General, KEY_UsePendingStatusForAldiImport, value);
        }

        public bool UseEvrenexDocuments
        {
            get => GetBoolean(SECTION_General, KEY_UseEvrenexDocuments, false);
            set => SetBoolean(SECTION_General, KEY_UseEvrenexDocuments, value);
        }

        public bool UseOrangewoodDocuments
        {
            get => GetBoolean(SECTION_General, KEY_UseOrangewoodDocuments, false);
            set => SetBoolean(SECTION_General, KEY_UseOrangewoodDocuments, value);
        }

        /// <summary>
        /// The getter's fallback is the current value of DefaultSeasonId, so two settings are read
        /// on each access.
        /// </summary>
        public int SeasonId
        {
            // DefaultSeasonId is evaluated first as the argument. If neither key is stored, the
            // result is -1. If DefaultSeasonId holds "7" and SeasonId is absent, the result is 7.
            // Once SeasonId is set, its own value wins.
            get => Conversions.ToInteger(GetValue(SECTION_General, KEY_SeasonId, DefaultSeasonId.ToString()));
            set => SetValue(SECTION_General, KEY_SeasonId, value.ToString());
        }

        public bool PackrunCodeUniqueByPlanting
        {
            get => GetBoolean(SECTION_General, KEY_PackrunCodeUniqueByPlanting, false);
            set => SetBoolean(SECTION_General, KEY_PackrunCodeUniqueByPlanting, value);
        }

        public bool MinimiseReceiptTransactions
        {
            get => GetBoolean(SECTION_General, KEY_MinimiseReceiptTransactions, false);
            set => SetBoolean(SECTION_General, KEY_MinimiseReceiptTransactions, value);
        }

        public bool MinimiseInventoryCreationTransactions
        {
            get => GetBoolean(SECTION_General, KEY_MinimiseInventoryCreationTransactions, false);
            set => SetBoolean(SECTION_General, KEY_MinimiseInventoryCreationTransactions, value);
        }

        /// <summary>
        /// Folder path kept as text, paired with the EnableDispatchReportLogging flag below. Both
        /// are stored independently, and the path is not checked here.
        /// </summary>
        public string DispatchReportLoggingFolder
        {
            get => this.GetValue(SECTION_General, KEY_DispatchReportLoggingFolder, "");
            set => this.SetValue(SECTION_General, KEY_DispatchReportLoggingFolder, value);
        }

        public bool EnableDispatchReportLogging
        {
            get => GetBoolean(SECTION_General, KEY_EnableDispatchReportLogging, false);
            set => SetBoolean(SECTION_General, KEY_EnableDispatchReportLogging, value);
        }

        public bool ShowReceiptDataOnTip
        {
            get => GetBoolean(SECTION_General, KEY_ShowReceiptDataOnTip, false);
            set => SetBoolean(SECTION_General, KEY_ShowReceiptDataOnTip, value);
        }

        /// <summary>
        /// Integer setting whose getter and setter use different accessor pairs.
        /// </summary>
        public int DefaultPackrunTypeId
        {
            // Reads through GetInteger with a fallback of 1.
            get => GetInteger(SECTION_General, KEY_General_DefaultPackrunTypeId, 1);
            // Writes with SetValue and value.ToString(), so 3 is stored as the text "3", not
            // through a SetInteger call.
            set => this.SetValue(SECTION_General, KEY_General_DefaultPackrunTypeId, value.ToString());
        }

        public bool GrowerPaymentApplicableByDefault
        {
            get => GetBoolean(SECTION_General, KEY_GrowerPaymentApplicableByDefault, false);
            set => SetBoolean(SECTION_General, KEY_GrowerPaymentApplicableByDefault, value);
        }

        #region APPLICATION SETTINGS

        /// <summary>
        /// Organisation-section flag stored as text. The setter writes bool.ToString(), which gives
        /// "True" or "False".
        /// </summary>
        public bool UseFenmeBexDocuments
        {
            // Conversions.ToBoolean parses the text back, with "False" as the fallback. Text that
            // is neither a boolean nor a number makes it throw InvalidCastException.
            get => Conversions.ToBoolean(GetValue(SECTION_Organisation, KEY_UseFenmeBexDocuments, false.ToString()));
            set => SetValue(SECTION_Organisation, KEY_UseFenmeBexDocuments, value.ToString());
        }

        /// <summary>
        /// Same text-based boolean round trip in SECTION_Organisation as UseFenmeBexDocuments.
        /// </summary>
        public bool EnableProductToPack
        {
            get => Conversions.ToBoolean(GetValue(SECTION_Organisation, KEY_EnableProductToPack, false.ToString()));
            set => SetValue(SECTION_Organisation, KEY_EnableProductToPack, value.ToString());
        }

        /// <summary>
        /// Organisation-section flag stored as "True"/"False" text and parsed with
        /// Conversions.ToBoolean.
        /// </summary>
        public bool OverrideStrictDespatchModeForTransfers
        {
            get => Conversions.ToBoolean(GetValue(SECTION_Organisation, KEY_OverrideStrictDespatchModeForTransfers, false.ToString()));
            set => SetValue(SECTION_Organisation, KEY_OverrideStrictDespatchModeForTransfers, value.ToString());
        }

        /// <summary>
        /// Same text-based boolean pattern, with a false fallback, in SECTION_Organisation.
        /// </summary>
        public bool EnablePrintingStationComPorts
        {
            get => Conversions.ToBoolean(GetValue(SECTION_Organisation, KEY_EnablePrintingStationComPorts, false.ToString()));
            set => SetValue(SECTION_Organisation, KEY_EnablePrintingStationComPorts, value.ToString());
        }

        /// <summary>
        /// The six GL description and code strings that follow all live in SECTION_Organisation and
        /// fall back to an empty string.
        /// </summary>
        public string HandlingUnitGLDescription
        {
            get => this.GetValue(SECTION_Organisation, KEY_HandlingUnitGLDescription, "");
            set => this.SetValue(SECTION_Organisation, KEY_HandlingUnitGLDescription, value);
        }

        public string PalletGLDescription
        {
            get => this.GetValue(SECTION_Organisation, KEY_PalletGLDescription, "");
            set => this.SetValue(SECTION_Organisation, KEY_PalletGLDescription, value);
        }

        public string FreightGLDescription
        {
            get => this.GetValue(SECTION_Organisation, KEY_FreightGLDescription, "");
            set => this.SetValue(SECTION_Organisation, KEY_FreightGLDescription, value);
        }

        /// <summary>
        /// Code strings are stored separately from their matching descriptions. Changing one leaves
        /// the other untouched.
        /// </summary>
        public string HandlingUnitGLCode
        {
            get => this.GetValue(SECTION_Organisation, KEY_HandlingUnitGLCode, "");
            set => this.SetValue(SECTION_Organisation, KEY_HandlingUnitGLCode, value);
        }

        public string PalletGLCode
        {
            get => this.GetValue(SECTION_Organisation, KEY_PalletGLCode, "");
            set => this.SetValue(SECTION_Organisation, KEY_PalletGLCode, value);
        }

        public string FreightGLCode
        {
            get => this.GetValue(SECTION_Organisation, KEY_FreightGLCode, "");
            set => this.SetValue(SECTION_Organisation, KEY_FreightGLCode, value);
        }

        /// <summary>
        /// Although it sits inside the APPLICATION SETTINGS region, this key is in SECTION_General.
        /// The region groups code, not storage sections.
        /// </summary>
        public bool TransportCostOnReceipt
        {
            get => GetBoolean(SECTION_General, KEY_TransportCostOnReceipt, false);
            set => SetBoolean(SECTION_General, KEY_TransportCostOnReceipt, value);
        }

        /// <summary>
        /// Fallback is true, so the getter reports merging as enabled until a false value is
        /// stored.
        /// </summary>
        public bool MergeEmailsWhenSending
        {
            get => GetBoolean(SECTION_General, KEY_MergeEmailsWhenSending, true);
            set => SetBoolean(SECTION_General, KEY_MergeEmailsWhenSending, value);
        }

        public bool EnableOrderExternalCodeMatching
        {
            get => GetBoolean(SECTION_General, KEY_EnableOrderExternalCodeMatching, false);
            set => SetBoolean(SECTION_General, KEY_EnableOrderExternalCodeMatching, value);
        }

        /// <summary>
        /// Integer stored as text under KEY_ProductionPlanNextFreeNumberIncrement, with a fallback
        /// of 1.
        /// </summary>
        public int ProductionPlanNumberNextFreeIncrement
        {
            // Conversions.ToInteger parses the stored text. A non-numeric value throws instead of
            // falling back.
            get => Conversions.ToInteger(GetValue(SECTION_General, KEY_ProductionPlanNextFreeNumberIncrement, 1.ToString()));
            set => this.SetValue(SECTION_General, KEY_ProductionPlanNextFreeNumberIncrement, value.ToString());
        }

        public bool UseProductFiltersOnReceipt
        {
            get => GetBoolean(SECTION_General, KEY_UseProductFiltersOnReceipt, false);
            set => SetBoolean(SECTION_General, KEY_UseProductFiltersOnReceipt, value);
        }

        public bool AllowMixedProduce
        {
            get => GetBoolean(SECTION_General, KEY_AllowMixedProduce, false);
            set => SetBoolean(SECTION_General, KEY_AllowMixedProduce, value);
        }

        public bool UseTelviTixDocs
        {
            get => GetBoolean(SECTION_General, KEY_UseTelviTixDocs, false);
            set => SetBoolean(SECTION_General, KEY_UseTelviTixDocs, value);
        }

        public bool UseEllaViaDocs
        {
            get => GetBoolean(SECTION_General, KEY_UseEllaViaDocs, false);
            set => SetBoolean(SECTION_General, KEY_UseEllaViaDocs, value);
        }

        /// <summary>
        /// Also serves as the fallback for SeasonId, so changing it changes what SeasonId returns
        /// while SeasonId has no value of its own.
        /// </summary>
        public int DefaultSeasonId
        {
            // Fallback text is "-1", built with parentheses for the same reason as in
            // AutoPODefaultFacilityId.
            get => Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultSeasonId, (-1).ToString()));
            set => SetValue(SECTION_General, KEY_DefaultSeasonId, value.ToString());
        }

        public bool EnableReoccuringPackruns
        {
            get => GetBoolean(SECTION_General, KEY_EnableReoccuringPackruns, false);
            set => SetBoolean(SECTION_General, KEY_EnableReoccuringPackruns, value);
        }

        public bool PackToPredefinedPallet
        {
            get => GetBoolean(SECTION_General, KEY_PackToPredefinedPallet, false);
            set => SetBoolean(SECTION_General, KEY_PackToPredefinedPallet, value);
        }

        public bool UseCustomerPaymentMethods
        {
            get => GetBoolean(SECTION_General, KEY_UseCustomerPaymentMethods, false);
            set => SetBoolean(SECTION_General, KEY_UseCustomerPaymentMethods, value);
        }

        public bool AllowPaymentRunDateOverlap
        {
            get => GetBoolean(SECTION_General, KEY_AllowPaymentRunDateOverlap, false);
            set => SetBoolean(SECTION_General, KEY_AllowPaymentRunDateOverlap, value);
        }

        /// <summary>
        /// One of the flags whose getter fallback is true.
        /// </summary>
        public bool MaintainEntityBankData
        {
            get => GetBoolean(SECTION_General, KEY_MaintainEntityBankData, true);
            set => SetBoolean(SECTION_General, KEY_MaintainEntityBankData, value);
        }

        public bool ShowSeedLotCodeOnVariety
        {
            get => GetBoolean(SECTION_General, KEY_ShowSeedLotCodeOnVariety, false);
            set => SetBoolean(SECTION_General, KEY_ShowSeedLotCodeOnVariety, value);
        }

        /// <summary>
        /// Integer stored as text with a fallback of 0. No range is enforced on the quantity.
        /// </summary>
        public int DefaultPalletCardQtyToPrint
        {
            get => Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultPalletCardQtyToPrint, 0.ToString()));
            set => SetValue(SECTION_General, KEY_DefaultPalletCardQtyToPrint, value.ToString());
        }

        /// <summary>
        /// Integer format selector stored as text with a fallback of 0. The meaning of each number
        /// is decided by the code that reads it.
        /// </summary>
        public int DefaultPalletCardFormat
        {
            get => Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultPalletCardFormat, 0.ToString()));
            set => SetValue(SECTION_General, KEY_DefaultPalletCardFormat, value.ToString());
        }

        public bool WeightsAsNet
        {
            get => GetBoolean(SECTION_General, KEY_WeightsAsNet, false);
            set => SetBoolean(SECTION_General, KEY_WeightsAsNet, value);
        }

        public bool AllowWeightChangeAtDespatch
        {
            get => GetBoolean(SECTION_General, KEY_AllowWeightChangeAtDespatch, false);
            set => SetBoolean(SECTION_General, KEY_AllowWeightChangeAtDespatch, value);
        }

        public bool UseHarvestProducts
        {
            get => GetBoolean(SECTION_General, KEY_UseHarvestProducts, false);
            set => SetBoolean(SECTION_General, KEY_UseHarvestProducts, value);
        }

        /// <summary>
        /// Unlike the text-stored integers above, this uses the symmetric GetInteger/SetInteger
        /// pair with a fallback of 0.
        /// </summary>
        public int DefaultHarvestEventRangeDays
        {
            get => this.GetInteger(SECTION_General, KEY_DefaultHarvestEventRangeDays, 0);
            set => this.SetInteger(SECTION_General, KEY_DefaultHarvestEventRangeDays, value);
        }

        public bool IncludeManifestOnDOC
        {
            get => GetBoolean(SECTION_General, KEY_IncludeManifestOnDOC, false);
            set => SetBoolean(SECTION_General, KEY_IncludeManifestOnDOC, value);
        }

        /// <summary>
        /// Flag with a false fallback. Other code decides what pricing by kilogram changes.
        /// </summary>
        public bool PriceByKg
        {
            get => GetBoolean(SECTION_General, KEY_PriceByKg, false);
            set => SetBoolean(SECTION_General, KEY_PriceByKg, value);
        }

        public bool ShowProductSizesOnDoC
        {
            get => GetBoolean(SECTION_General, KEY_ShowProductSizesOnDoC, false);
            set => SetBoolean(SECTION_General, KEY_ShowProductSizesOnDoC, value);
        }

        public bool UseSytetraDocuments
        {
            get => GetBoolean(SECTION_General, KEY_UseSytetraDocuments, false);
            set => SetBoolean(SECTION_General, KEY_UseSytetraDocuments, value);
        }

        /// <summary>
        /// Fallback is true, so this flag reads as enabled unless a false value is stored.
        /// </summary>
        public bool SendTransfersToGardeLin
        {
            get => GetBoolean(SECTION_General, KEY_SendTransfersToGardeLin, true);
            set => SetBoolean(SECTION_General, KEY_SendTransfersToGardeLin, value);
        }

        public bool EnableMovePalletsToDespatch
        {
            get => GetBoolean(SECTION_General, KEY_EnableMovePalletsToDespatch, false);
            set => SetBoolean(SECTION_General, KEY_EnableMovePalletsToDespatch, value);
        }

        /// <summary>
        /// Companion flags: UseThroughputComponents and CalculateThroughputRateFromComponents are
        /// separate keys. Nothing here stops the second being on while the first is off.
        /// </summary>
        public bool UseThroughputComponents
        {
            get => GetBoolean(SECTION_General, KEY_UseThroughputComponents, false);
            set => SetBoolean(SECTION_General, KEY_UseThroughputComponents, value);
        }

        public bool CalculateThroughputRateFromComponents
        {
            get => GetBoolean(SECTION_General, KEY_CalculateThroughputRateFromComponents, false);
            set => SetBoolean(SECTION_General, KEY_CalculateThroughputRateFromComponents, value);
        }

        /// <summary>
        /// Organisation-section text with an empty fallback. The setter stores the email text as
        /// given.
        /// </summary>
        public string AlternativeOrganisationEmail
        {
            get => this.GetValue(SECTION_Organisation, KEY_AlternativeOrganisationEmail, "");
            set => this.SetValue(SECTION_Organisation, KEY_AlternativeOrganisationEmail, value);
        }

        /// <summary>
        /// Organisation-section text with an empty fallback, kept alongside
        /// AlternativeOrganisationEmail.
        /// </summary>
        public string AlternativeOrganisationAbnNo
        {
            get => this.GetValue(SECTION_Organisation, KEY_AlternativeOrganisationAbnNo, "");
            set => this.SetValue(SECTION_Organisation, KEY_AlternativeOrganisationAbnNo, value);
        }

        public bool UseFreightLegs
        {
            get => GetBoolean(SECTION_General, KEY_UseFreightLegs, false);
            set => SetBoolean(SECTION_General, KEY_UseFreightLegs, value);
        }

        public bool EnableSaleAndTransfer
        {
            get => GetBoolean(SECTION_General, KEY_EnableSaleAndTransfer, false);
            set => SetBoolean(SECTION_General, KEY_EnableSaleAndTransfer, value);
        }

        /// <summary>
        /// Integer via GetInteger/SetInteger with a fallback of 0. The setter accepts negative
        /// values.
        /// </summary>
        public int PackSummaryMaxRetries
        {
            get => this.GetInteger(SECTION_General, KEY_PackSummaryMaxRetries, 0);
            set => this.SetInteger(SECTION_General, KEY_PackSummaryMaxRetries, value);
        }

        public bool UseBurrotronicsV2
        {
            get => GetBoolean(SECTION_General, KEY_UseBurrotronicsV2, false);
            set => SetBoolean(SECTION_General, KEY_UseBurrotronicsV2, value);
        }

        public bool InnerLabelPrintingEnabled
        {
            get => GetBoolean(SECTION_General, KEY_InnerLabelPrintingEnabled, false);
            set => SetBoolean(SECTION_General, KEY_InnerLabelPrintingEnabled, value);
        }

        /// <summary>
        /// Text setting with an empty fallback. It is stored and returned as text, not parsed into
        /// a number.
        /// </summary>
        public string DocVersion
        {
            get => this.GetValue(SECTION_General, KEY_DocVersion, "");
            set => this.SetValue(SECTION_General, KEY_DocVersion, value);
        }

        public bool ReassignInstorePacksOnly
        {
            get => GetBoolean(SECTION_General, KEY_ReassignInstorePacksOnly, false);
            set => SetBoolean(SECTION_General, KEY_ReassignInstorePacksOnly, value);
        }

        /// <summary>
        /// Integer selector via GetInteger/SetInteger with a fallback of 1.
        /// </summary>
        public int TruckLoadReportFormatId
        {
            get => this.GetInteger(SECTION_General, KEY_TruckLoadReportFormatId, 1);
            set => this.SetInteger(SECTION_General, KEY_TruckLoadReportFormatId, value);
        }

        /// <summary>
        /// Integer selector via GetInteger/SetInteger with a fallback of 1, like
        /// TruckLoadReportFormatId.
        /// </summary>
        public int ProductPricingDateFormat
        {
            get => this.GetInteger(SECTION_General, KEY_ProductPricingDateFormat, 1);
            set => this.SetInteger(SECTION_General, KEY_ProductPricingDateFormat, value);
        }

        /// <summary>
        /// Exposed as decimal but stored as a double through GetDouble/SetDouble, with a fallback
        /// of 5.5.
        /// </summary>
        public decimal WeightToTce
        {
            // Convert.ToDecimal turns the double into a decimal, so an unset key yields 5.5m. A
            // stored NaN or infinity makes Convert.ToDecimal throw OverflowException.
            get => Convert.ToDecimal(this.GetDouble(SECTION_General, KEY_WeightToTce, 5.5));
            set => this.SetDouble(SECTION_General, KEY_WeightToTce, Convert.ToDouble(value));
        }

        /// <summary>
        /// The three service flags that follow are independent keys, each with a false fallback.
        /// </summary>
        public bool StockOnHandServiceEnabled
        {
            get => GetBoolean(SECTION_General, KEY_StockOnHandServiceEnabled, false);
            set => SetBoolean(SECTION_General, KEY_StockOnHandServiceEnabled, value);
        }

        public bool PnlServiceEnabled
        {
            get => GetBoolean(SECTION_General, KEY_PnlServiceEnabled, false);
            set => SetBoolean(SECTION_General, KEY_PnlServiceEnabled, value);
        }

        public bool PackSummaryServiceEnabled
        {
            get => GetBoolean(SECTION_General, KEY_PackSummaryServiceEnabled, false);
            set => SetBoolean(SECTION_General, KEY_PackSummaryServiceEnabled, value);
        }

        /// <summary>
        /// Flag in the General section with a false fallback.
        /// </summary>
        public bool DowngradeOnPalletisation
        {
            get => GetBoolean(SECTION_General, KEY_DowngradeOnPalletisation, false);
            set => SetBoolean(SECTION_General, KEY_DowngradeOnPalletisation, value);
        }

        public bool EnableGSTApplicable
        {
            get => GetBoolean(SECTION_General, KEY_EnableGSTApplicable, false);
            set => SetBoolean(SECTION_General, KEY_EnableGSTApplicable, value);
        }

        public bool EnableFacilityLevelSecurity
        {
            get => GetBoolean(SECTION_General, KEY_EnableFacilityLevelSecurity, false);
            set => SetBoolean(SECTION_General, KEY_EnableFacilityLevelSecurity, value);
        }

        public bool PreventMixedHandlingUnitTypes
        {
            get => GetBoolean(SECTION_General, KEY_PreventMixedHandlingUnitTypes, false);
            set => SetBoolean(SECTION_General, KEY_PreventMixedHandlingUnitTypes, value);
        }

        /// <summary>
        /// Kept as a single text value with an empty fallback. Any splitting or parsing of the days
        /// happens outside this class.
        /// </summary>
        public string InspectionDays
        {
            get => this.GetValue(SECTION_General, KEY_InspectionDays, "");
            set => this.SetValue(SECTION_General, KEY_InspectionDays, value);
        }

        /// <summary>
        /// Decimal stored as text with a fallback of 0.
        /// </summary>
        public decimal DefaultCreditLimitThreshold
        {
            // Conversions.ToDecimal parses the stored text, and non-numeric text throws. The
            // setter writes value.ToString(), so 1500.50m is stored as that decimal's string form.
            get => Conversions.ToDecimal(GetValue(SECTION_General, KEY_DefaultCreditLimitThreshold, 0.ToString()));
            set => SetValue(SECTION_General, KEY_DefaultCreditLimitThreshold, value.ToString());
        }

        /// <summary>
        /// Unlike most General flags, this one is stored as "True"/"False" text and parsed with
        /// Conversions.ToBoolean, not through GetBoolean.
        /// </summary>
        public bool UseInspectionDates
        {
            get => Conversions.ToBoolean(GetValue(SECTION_General, KEY_UseInspectionDates, false.ToString()));
            set => SetValue(SECTION_General, KEY_UseInspectionDates, value.ToString());
        }

        /// <summary>
        /// The heat-treatment strings below are independent keys with empty fallbacks. The values
        /// are stored as given and not parsed here.
        /// </summary>
        public string HeatTreatmentPalletMaterial
        {
            get => this.GetValue(SECTION_General, KEY_HeatTreatmentPalletMaterial, "");
            set => this.SetValue(SECTION_General, KEY_HeatTreatmentPalletMaterial, value);
        }

        public string HeatTreatmentDurationOfTreatment
        {
            get => this.GetValue(SECTION_General, KEY_HeatTreatmentDurationOfTreatment, "");
            set => this.SetValue(SECTION_General, KEY_HeatTreatmentDurationOfTreatment, value);
        }

        public string HeatTreatmentCoreTemperature
        {
            get => this.GetValue(SECTION_General, KEY_HeatTreatmentCoreTemperature, "");
            set => this.SetValue(SECTION_General, KEY_HeatTreatmentCoreTemperature, value);
        }

        public string HeatTreatmentCertificateNumber
        {
            get => this.GetValue(SECTION_General, KEY_HeatTreatmentCertificateNumber, "");
            set => this.SetValue(SECTION_General, KEY_HeatTreatmentCertificateNumber, value);
        }

        /// <summary>
        /// The only property here that uses GetText/SetText instead of GetValue/SetValue. Keep the
        /// pair matched when changing it, so the value is read the same way it was written.
        /// </summary>
        public string HeatTreatmentDeclaration
        {
            get => this.GetText(SECTION_General, KEY_HeatTreatmentDeclaration, "");
            set => this.SetText(SECTION_General, KEY_HeatTreatmentDeclaration, value);
        }

        /// <summary>
        /// Text setting in SECTION_General with an empty fallback.
        /// </summary>
        public string ReportPrintedName
        {
            get => GetValue(SECTION_General, KEY_ReportPrintedName, "");
            set => SetValue(SECTION_General, KEY_ReportPrintedName, value);
        }

        /// <summary>
        /// Stored as plain text with an empty fallback. The website value isn't checked here.
        /// </summary>
        public string OrganisationWebsite
        {
            get => GetValue(SECTION_General, KEY_OrganisationWebsite, "");
            set => SetValue(SECTION_General, KEY_OrganisationWebsite, value);
        }

        /// <summary>
        /// The three flags that follow use the text-based boolean round trip in SECTION_General,
        /// writing "True"/"False" and parsing with Conversions.ToBoolean.
        /// </summary>
        public bool UseBrasaZaquashDocuments
        {
            // A stored value other than a boolean or numeric text makes Conversions.ToBoolean
            // throw InvalidCastException; it does not fall back to false.
            get => Conversions.ToBoolean(GetValue(SECTION_General, KEY_UseBrasaZaquashDocuments, false.ToString()));
            set => SetValue(SECTION_General, KEY_UseBrasaZaquashDocuments, value.ToString());
        }

        public bool UseDorrotiaOnionsDocuments
        {
            get => Conversions.ToBoolean(GetValue(SECTION_General, KEY_UseDorrotiaOnionsDocuments, false.ToString()));
            set => SetValue(SECTION_General, KEY_UseDorrotiaOnionsDocuments, value.ToString());
        }

        /// <summary>
        /// Flag with a "False" fallback, parsed from text like the two document flags above it.
        /// </summary>
        public bool EnableOrderDocuments
        {
            get => Conversions.ToBoolean(GetValue(SECTION_General, KEY_EnableOrderDocuments, false.ToString()));
            set => SetValue(SECTION_General, KEY_EnableOrderDocuments, value.ToString());
        }
        #endregion

    }
}
