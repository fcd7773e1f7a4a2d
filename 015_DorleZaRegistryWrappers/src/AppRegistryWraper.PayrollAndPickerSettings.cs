/*
 * Exposes application settings as typed properties on AppRegistryWraper, each getter and setter
 * passing a section and key to accessor methods inherited from BaseAppRegistryWrapper. Boolean
 * settings go through GetBoolean and SetBoolean. Integer settings are read either with GetInteger
 * or as text through GetValue converted by Conversions.ToInteger, and written with SetInteger or
 * SetValue. No property caches anything, so every read and write goes straight to the base
 * accessors and no call order is needed. PackrunTypeIds is the only property that reshapes its
 * data, packing a list into comma-separated text and unpacking it again.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using Torvovia.Core.RegistryWrappers;

namespace DorleZa.RegistryWrappers
{
    public partial class AppRegistryWraper : BaseAppRegistryWrapper
    {
        /// <summary>
        /// Getter and setter name the same section and key constant, which is what lets a value
        /// written here be the one read back; changing the key in only one of the two would split
        /// the setting into two unrelated entries. The same pairing holds for every property below.
        /// </summary>
        public bool ValidateGrowingMethodOnPacking
        {
            get { return GetBoolean(SECTION_General, KEY_ValidateGrowingMethodOnPacking, false); }
            set { SetBoolean(SECTION_General, KEY_ValidateGrowingMethodOnPacking, value); }
        }

        public bool UseCarrierAsTransportCompany
        {
            get { return GetBoolean(SECTION_General, KEY_UseCarrierAsTransportCompany, false); }
            set { SetBoolean(SECTION_General, KEY_UseCarrierAsTransportCompany, value); }
        }

        /// <summary>
        /// Stored and returned as raw text with no path checks or trimming, so callers receive
        /// exactly what was last written, and an empty string when GetValue is handed its ""
        /// argument.
        /// </summary>
        public string PayrollExportFolder
        {
            get { return GetValue(SECTION_General, KEY_PayrollExportFolder, ""); }
            set { SetValue(SECTION_General, KEY_PayrollExportFolder, value); }
        }

        /// <summary>
        /// Read as text through GetValue with "0" as its third argument and converted by
        /// Conversions.ToInteger, but written through SetInteger. The getter therefore only
        /// succeeds if the text GetValue returns for this key converts to an integer: "7" gives 7,
        /// while text such as "abc" or an empty string makes Conversions.ToInteger throw
        /// InvalidCastException, and a number beyond the Int32 range throws OverflowException.
        /// </summary>
        public int PayrollExportFormatId
        {
            get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_PayrollExportFormatId, 0.ToString())); }
            set { SetInteger(SECTION_General, KEY_PayrollExportFormatId, value); }
        }

        /// <summary>
        /// Uses the same text-then-convert read and SetInteger write as PayrollExportFormatId, so
        /// the same rules on non-numeric or out-of-range stored text apply.
        /// </summary>
        public int PayrollPickerGroupId
        {
            get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_PayrollPickerGroupId, 0.ToString())); }
            set { SetInteger(SECTION_General, KEY_PayrollPickerGroupId, value); }
        }

        /// <summary>
        /// Same read and write pairing as the other payroll ids; a stored "12" comes back as 12.
        /// </summary>
        public int PayrollSeasonId
        {
            get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_PayrollSeasonId, 0.ToString())); }
            set { SetInteger(SECTION_General, KEY_PayrollSeasonId, value); }
        }

        public bool EnablePayrollExport
        {
            get { return GetBoolean(SECTION_General, KEY_EnablePayrollExport, false); }
            set { SetBoolean(SECTION_General, KEY_EnablePayrollExport, value); }
        }

        public bool EnableTemperatures
        {
            get { return GetBoolean(SECTION_General, KEY_EnableTemperatures, false); }
            set { SetBoolean(SECTION_General, KEY_EnableTemperatures, value); }
        }

        /// <summary>
        /// Plain text setting with no parsing, so any string, including an empty one, is passed
        /// through unchanged.
        /// </summary>
        public string VeldeRixExportIdentifier
        {
            get { return GetValue(SECTION_General, KEY_VeldeRixExportIdentifier, ""); }
            set { SetValue(SECTION_General, KEY_VeldeRixExportIdentifier, value); }
        }

        public bool InitialiseTouchOrderHardwareOnTimer
        {
            get { return GetBoolean(SECTION_General, KEY_InitialiseTouchOrderHardwareOnTimer, false); }
            set { SetBoolean(SECTION_General, KEY_InitialiseTouchOrderHardwareOnTimer, value); }
        }

        /// <summary>
        /// Read through GetValue and Conversions.ToInteger like the payroll ids, so the stored text
        /// must be a whole number that fits an Int32. The code sets no unit or range, so zero and
        /// negative values pass through as they are.
        /// </summary>
        public int TouchOrderHardwareTimerDuration
        {
            get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_TouchOrderHardwareTimerDuration, 0.ToString())); }
            set { SetInteger(SECTION_General, KEY_TouchOrderHardwareTimerDuration, value); }
        }

        public bool EnableFileLinks
        {
            get { return GetBoolean(SECTION_General, KEY_EnableFileLinks, false); }
            set { SetBoolean(SECTION_General, KEY_EnableFileLinks, value); }
        }

        public bool StrictAllocationValidation
        {
            get { return GetBoolean(SECTION_General, KEY_StrictAllocationValidation, false); }
            set { SetBoolean(SECTION_General, KEY_StrictAllocationValidation, value); }
        }

        /// <summary>
        /// Uses the Key_ prefixed constant rather than the KEY_ prefix used by most properties
        /// here; it is a separate identifier, and both accessors must keep naming it for the
        /// setting to round-trip.
        /// </summary>
        public bool EnableUnfinaliseAndSentToAccounts
        {
            get { return GetBoolean(SECTION_General, Key_EnableUnfinaliseAndSentToAccounts, false); }
            set { SetBoolean(SECTION_General, Key_EnableUnfinaliseAndSentToAccounts, value); }
        }

        /// <summary>
        /// The only property in this part of the class that builds a new object on each read: a
        /// fresh list is created and filled every time, so changes a caller makes to the returned
        /// list are not stored until the list is assigned back through the setter.
        /// </summary>
        public List<object> PackrunTypeIds
        {
            get
            {
                // Created before the try block so the getter returns a list, possibly empty, even
                // when parsing fails part way.
                var ids = new List<object>();
                try
                {
                    // Expected to hold integer ids separated by commas, for example "3,5,12".
                    var csv = GetValue(SECTION_General, Key_PackrunTypeIds, "");
                    // Each comma-separated piece goes through Conversions.ToInteger and is boxed
                    // to object to match the list's element type. Traced: "3,5" yields [3, 5]; an
                    // empty string splits into one empty piece whose conversion throws, so the
                    // caught exception leaves an empty list; "3,x,5" stops at "x", leaving at most
                    // the ids before it.
                    ids.AddRange((from id in csv.Split(',')
                        select Conversions.ToInteger(id)).Cast<object>());
                }
                catch (Exception)
                {
                }

                return ids;
            }
            set
            {
                // Joins each element's ToString output with commas, so [3, 5] is stored as "3,5"
                // and an empty list as "". Because the getter converts every piece back to an
                // integer, only elements whose text is an integer survive the next read.
                var settingValue = string.Join(",", value.ToArray());
                SetValue(SECTION_General, Key_PackrunTypeIds, settingValue);
            }
        }

        /// <summary>
        /// One of the few booleans here that hands true, not false, to GetBoolean; the others are
        /// UseFruitPerPackForPaymentSize, EnableKeyboardDeleteForInwards and UseBulkMethods.
        /// </summary>
        public bool UsePackStatusFilterOnPalletReport
        {
            get { return GetBoolean(SECTION_General, KEY_UsePackStatusFilterOnPalletReport, true); }
            set { SetBoolean(SECTION_General, KEY_UsePackStatusFilterOnPalletReport, value); }
        }

        /// <summary>
        /// Integer read through GetValue and Conversions.ToInteger, written through SetInteger, so
        /// a stored value such as "250" becomes 250 and non-numeric text throws on read.
        /// </summary>
        public int EmailServiceSendLimit
        {
            get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_EmailServiceSendLimit, 0.ToString())); }
            set { SetInteger(SECTION_General, KEY_EmailServiceSendLimit, value); }
        }

        public bool UseEmailBacklog
        {
            get { return GetBoolean(SECTION_General, KEY_UseEmailBacklog, false); }
            set { SetBoolean(SECTION_General, KEY_UseEmailBacklog, value); }
        }

        public bool EnableOrderImports
        {
            get { return GetBoolean(SECTION_General, KEY_EnableOrderImports, false); }
            set { SetBoolean(SECTION_General, KEY_EnableOrderImports, value); }
        }

        /// <summary>
        /// Integer code read as text and converted; the code maps no names to its values, so
        /// callers must agree on what each number selects.
        /// </summary>
        public int PickerIntegrationType
        {
            get
            {
                return Conversions.ToInteger(GetValue(SECTION_General, KEY_PickerIntegrationType, 0.ToString()));
            }
            set { SetInteger(SECTION_General, KEY_PickerIntegrationType, value); }
        }

        public bool FilterPickersByDefault
        {
            get { return GetBoolean(SECTION_General, KEY_FilterPickersByDefault, false); }
            set { SetBoolean(SECTION_General, KEY_FilterPickersByDefault, value); }
        }

        public bool AllowPreprintedReceiptsWithoutPickers
        {
            get { return GetBoolean(SECTION_General, KEY_AllowPreprintedReceiptsWithoutPickers, false); }
            set { SetBoolean(SECTION_General, KEY_AllowPreprintedReceiptsWithoutPickers, value); }
        }

        public bool SetLocationOnReceipt
        {
            get { return GetBoolean(SECTION_General, KEY_SetLocationOnReceipt, false); }
            set { SetBoolean(SECTION_General, KEY_SetLocationOnReceipt, value); }
        }

        public bool AllowMasterPOCreation
        {
            get { return GetBoolean(SECTION_General, KEY_AllowMasterPOCreation, false); }
            set { SetBoolean(SECTION_General, KEY_AllowMasterPOCreation, value); }
        }

        public bool SetPickerOnReceipt
        {
            get { return GetBoolean(SECTION_General, KEY_SetPickerOnReceipt, false); }
            set { SetBoolean(SECTION_General, KEY_SetPickerOnReceipt, value); }
        }

        public bool EnablePickers
        {
            get { return GetBoolean(SECTION_General, KEY_EnablePickers, false); }
            set { SetBoolean(SECTION_General, KEY_EnablePickers, value); }
        }

        public bool EvdaniaBinTipRemoveTareWeight
        {
            get { return GetBoolean(SECTION_General, KEY_EvdaniaBinTipRemoveTareWeight, false); }
            set { SetBoolean(SECTION_General, KEY_EvdaniaBinTipRemoveTareWeight, value); }
        }

        public bool UseTranslogixWithFmeFreightExport
        {
            get { return GetBoolean(SECTION_General, KEY_UseTranslogixWithFmeFreightExport, false); }
            set { SetBoolean(SECTION_General, KEY_UseTranslogixWithFmeFreightExport, value); }
        }

        public bool ExcludeRetippedFromBatchSummary
        {
            get { return GetBoolean(SECTION_General, KEY_ExcludeRetippedFromBatchSummary, false); }
            set { SetBoolean(SECTION_General, KEY_ExcludeRetippedFromBatchSummary, value); }
        }

        public bool ShowTransportCompanyOnOrderSummary
        {
            get { return GetBoolean(SECTION_General, KEY_ShowTransportCompanyOnOrderSummary, false); }
            set { SetBoolean(SECTION_General, KEY_ShowTransportCompanyOnOrderSummary, value); }
        }

        public bool UsePalletReportV2
        {
            get { return GetBoolean(SECTION_General, KEY_UsePalletReportV2, false); }
            set { SetBoolean(SECTION_General, KEY_UsePalletReportV2, value); }
        }

        public bool AllowBinReceiptUpdate
        {
            get { return GetBoolean(SECTION_General, KEY_AllowBinReceiptUpdate, false); }
            set { SetBoolean(SECTION_General, KEY_AllowBinReceiptUpdate, value); }
        }

        public bool EnableSplitPricingOnPurchaseOrder
        {
            get { return GetBoolean(SECTION_General, KEY_EnableSplitPricingOnPurchaseOrder, false); }
            set { SetBoolean(SECTION_General, KEY_EnableSplitPricingOnPurchaseOrder, value); }
        }

        public bool PreventDeletionFormExportedPurchaseOrders
        {
            get { return GetBoolean(SECTION_General, KEY_PreventDeletionFormExportedPurchaseOrders, false); }
            set { SetBoolean(SECTION_General, KEY_PreventDeletionFormExportedPurchaseOrders, value); }
        }

        public bool EnablePurchaseOrderReExport
        {
            get { return GetBoolean(SECTION_General, KEY_EnablePurchaseOrderReExport, false); }
            set { SetBoolean(SECTION_General, KEY_EnablePurchaseOrderReExport, value); }
        }

        public bool PackoutReportPortalApprovalRequired
        {
            get { return GetBoolean(SECTION_General, KEY_PackoutReportPortalApprovalRequired, false); }
            set { SetBoolean(SECTION_General, KEY_PackoutReportPortalApprovalRequired, value); }
        }

        public bool ShowInwardsReceiptOnPalletSummary
        {
            get { return GetBoolean(SECTION_General, KEY_ShowInwardsReceiptOnPalletSummary, false); }
            set { SetBoolean(SECTION_General, KEY_ShowInwardsReceiptOnPalletSummary, value); }
        }

        public bool OnlyDisplayOnTabletIfHandlingUnitIsFillByWeight
        {
            get { return GetBoolean(SECTION_General, KEY_OnlyDisplayOnTabletIfHandlingUnitIsFillByWeight, false); }
            set
            {
                SetBoolean(SECTION_General, KEY_OnlyDisplayOnTabletIfHandlingUnitIsFillByWeight,
                    value);
            }
        }

        /// <summary>
        /// Reads through GetInteger directly instead of the GetValue and Conversions.ToInteger pair
        /// used by properties such as PayrollSeasonId, so how a missing or non-numeric stored value
        /// is handled is decided by GetInteger rather than by Conversions.ToInteger.
        /// </summary>
        public int DefaultCurrencyId
        {
            get { return GetInteger(SECTION_General, KEY_DefaultCurrencyId, 0); }
            set { SetInteger(SECTION_General, KEY_DefaultCurrencyId, value); }
        }

        public bool UseForex
        {
            get { return GetBoolean(SECTION_General, KEY_UseForex, false); }
            set { SetBoolean(SECTION_General, KEY_UseForex, value); }
        }

        /// <summary>
        /// Unlike the other text-converted integers, "1" rather than "0" is handed to GetValue, and
        /// a stored value such as "7" is returned as 7.
        /// </summary>
        public int DaysBackForReceiptsOnTablet
        {
            get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DaysBackForReceiptsOnTablet, 1.ToString())); }
            set { SetInteger(SECTION_General, KEY_DaysBackForReceiptsOnTablet, value); }
        }

        /// <summary>
        /// Same text-then-convert read and SetInteger write as the payroll ids.
        /// </summary>
        public int BinCardPackerId
        {
            get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_BinCardPackerId, 0.ToString())); }
            set { SetInteger(SECTION_General, KEY_BinCardPackerId, value); }
        }

        /// <summary>
        /// Passes the literal section name "Torvovia.Core" to GetImage and SetImage, where every
        /// other property in this part of the class uses SECTION_General, so this image is stored
        /// under a different section from the text settings beside it; null is handed to GetImage
        /// as the third argument.
        /// </summary>
        public Image WebPortalLogo
        {
            get { return GetImage("Torvovia.Core", KEY_WebPortalLogo, null); }
            set { SetImage("Torvovia.Core", KEY_WebPortalLogo, value); }
        }

        public string WebPortalName
        {
            get { return GetValue(SECTION_General, KEY_WebPortalName, ""); }
            set { SetValue(SECTION_General, KEY_WebPortalName, value); }
        }

        public string WebPortalCompanyName
        {
            get { return GetValue(SECTION_General, KEY_WebPortalCompanyName, ""); }
            set { SetValue(SECTION_General, KEY_WebPortalCompanyName, value); }
        }

        public bool EnableWebPortal
        {
            get { return GetBoolean(SECTION_General, KEY_EnableWebPortal, false); }
            set { SetBoolean(SECTION_General, KEY_EnableWebPortal, value); }
        }

        public bool UsePrimaryDespatch
        {
            get { return GetBoolean(SECTION_General, KEY_UsePrimaryDespatch, false); }
            set { SetBoolean(SECTION_General, KEY_UsePrimaryDespatch, value); }
        }

        public bool SetFirstDespatchAsPrimary
        {
            get { return GetBoolean(SECTION_General, KEY_SetFirstDespatchAsPrimary, false); }
            set { SetBoolean(SECTION_General, KEY_SetFirstDespatchAsPrimary, value); }
        }

        public bool ShowOriginalReceiptProductOnly
        {
            get { return GetBoolean(SECTION_General, KEY_ShowOriginalReceiptProductOnly, false); }
            set { SetBoolean(SECTION_General, KEY_ShowOriginalReceiptProductOnly, value); }
        }

        public bool EnableDeliveryDocketEmail
        {
            get { return GetBoolean(SECTION_General, KEY_EnableDeliveryDocketEmail, false); }
            set { SetBoolean(SECTION_General, KEY_EnableDeliveryDocketEmail, value); }
        }

        public bool StandAloneDespatchOverAllocationWarning
        {
            get { return GetBoolean(SECTION_General, KEY_StandAloneDespatchOverAllocationWarning, false); }
            set { SetBoolean(SECTION_General, KEY_StandAloneDespatchOverAllocationWarning, value); }
        }

        public bool ShowDespatchedQualityAmount
        {
            get { return GetBoolean(SECTION_General, KEY_ShowDespatchedQualityAmount, false); }
            set { SetBoolean(SECTION_General, KEY_ShowDespatchedQualityAmount, value); }
        }

        public bool UseNewProductWarningOnPaymentRunProcessing
        {
            get { return GetBoolean(SECTION_General, KEY_UseNewProductWarningOnPaymentRunProcessing, false); }
            set { SetBoolean(SECTION_General, KEY_UseNewProductWarningOnPaymentRunProcessing, value); }
        }

        /// <summary>
        /// Another boolean that hands true to GetBoolean, matching
        /// UsePackStatusFilterOnPalletReport.
        /// </summary>
        public bool UseFruitPerPackForPaymentSize
        {
            get { return GetBoolean(SECTION_General, KEY_UseFruitPerPackForPaymentSize, true); }
            set { SetBoolean(SECTION_General, KEY_UseFruitPerPackForPaymentSize, value); }
        }

        public string AutoTransferLogFilePath
        {
            get { return GetValue(SECTION_General, KEY_AutoTransferLogFilePath, ""); }
            set { SetValue(SECTION_General, KEY_AutoTransferLogFilePath, value); }
        }

        public bool EnableAutoTransferLogging
        {
            get { return GetBoolean(SECTION_General, KEY_EnableAutoTransferLogging, false); }
            set { SetBoolean(SECTION_General, KEY_EnableAutoTransferLogging, value); }
        }

        public bool ValidateProductToPalletTypeOnPalletisation
        {
            get { return GetBoolean(SECTION_General, KEY_ValidateProductToPalletTypeOnPalletisation, false); }
            set
            {
                SetBoolean(SECTION_General, KEY_ValidateProductToPalletTypeOnPalletisation,
                    value);
            }
        }

        /// <summary>
        /// Hands true to GetBoolean, one of the four booleans here that do so.
        /// </summary>
        public bool EnableKeyboardDeleteForInwards
        {
            get { return GetBoolean(SECTION_General, KEY_EnableKeyboardDeleteForInwards, true); }
            set { SetBoolean(SECTION_General, KEY_EnableKeyboardDeleteForInwards, value); }
        }

        public bool EnableFreightEdiFromInwards
        {
            get { return GetBoolean(SECTION_General, KEY_EnableFreightEdiFromInwards, false); }
            set { SetBoolean(SECTION_General, KEY_EnableFreightEdiFromInwards, value); }
        }

        /// <summary>
        /// Hands "1" rather than "0" to GetValue, like DaysBackForReceiptsOnTablet, and converts
        /// the text with Conversions.ToInteger, so the stored value must be a whole number.
        /// </summary>
        public int DefaultCommunicationTypeForDespatches
        {
            get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultCommunicationTypeForDespatches, 1.ToString())); }
            set { SetInteger(SECTION_General, KEY_DefaultCommunicationTypeForDespatches, value); }
        }

        public bool UseICANumber
        {
            get { return GetBoolean(SECTION_General, KEY_UseICANumber, false); }
            set { SetBoolean(SECTION_General, KEY_UseICANumber, value); }
        }

        public bool UseIndicativePricing
        {
            get { return GetBoolean(SECTION_General, KEY_UseIndicativePricing, false); }
            set { SetBoolean(SECTION_General, KEY_UseIndicativePricing, value); }
        }

        /// <summary>
        /// Uses GetInteger like DefaultCurrencyId, not the GetValue and Conversions.ToInteger
        /// route, so it does not share that route's exceptions on bad text.
        /// </summary>
        public int PalletCardFormatId
        {
            get { return GetInteger(SECTION_General, KEY_PalletCardFormatId, 0); }
            set { SetInteger(SECTION_General, KEY_PalletCardFormatId, value); }
        }

        public bool CompileDespatchDocumentsforEmailing
        {
            get { return GetBoolean(SECTION_General, KEY_CompileDespatchDocumentsforEmailing, false); }
            set { SetBoolean(SECTION_General, KEY_CompileDespatchDocumentsforEmailing, value); }
        }

        public bool SendPalletCards
        {
            get { return GetBoolean(SECTION_General, KEY_SendPalletCards, false); }
            set { SetBoolean(SECTION_General, KEY_SendPalletCards, value); }
        }

        public bool EditSalesInvoiceDate
        {
            get { return GetBoolean(SECTION_General, KEY_EditSalesInvoiceDate, false); }
            set { SetBoolean(SECTION_General, KEY_EditSalesInvoiceDate, value); }
        }

        public bool ShowEmailDialog
        {
            get { return GetBoolean(SECTION_General, KEY_ShowEmailDialog, false); }
            set { SetBoolean(SECTION_General, KEY_ShowEmailDialog, value); }
        }

        public bool EnableCreditLimitsOnCustomer
        {
            get { return GetBoolean(SECTION_General, KEY_EnableCreditLimitsOnCustomer, false); }
            set { SetBoolean(SECTION_General, KEY_EnableCreditLimitsOnCustomer, value); }
        }

        public bool UseAllocatedPalletStatus
        {
            get { return GetBoolean(SECTION_General, KEY_UseAllocatedPalletStatus, false); }
            set { SetBoolean(SECTION_General, KEY_UseAllocatedPalletStatus, value); }
        }

        public bool UseGarnevikAustraliaDocuments
        {
            get { return GetBoolean(SECTION_General, KEY_UseGarnevikAustraliaDocuments, false); }
            set { SetBoolean(SECTION_General, KEY_UseGarnevikAustraliaDocuments, value); }
        }

        public bool EnablePackagingTransactionReportUserSecurity
        {
            get { return GetBoolean(SECTION_General, KEY_EnablePackagingTransactionReportUserSecurity, false); }
            set { SetBoolean(SECTION_General, KEY_EnablePackagingTransactionReportUserSecurity, value); }
        }

        /// <summary>
        /// Read with GetInteger and written with SetInteger, so both directions go through the
        /// integer accessors of the base class.
        /// </summary>
        public int PackagingTransactionReportUserGroupId
        {
            get { return GetInteger(SECTION_General, KEY_PackagingTransactionReportUserGroupId, 0); }
            set { SetInteger(SECTION_General, KEY_PackagingTransactionReportUserGroupId, value); }
        }

        public int PackagingTransactionReportMaterialTypeId
        {
            get { return GetInteger(SECTION_General, KEY_PackagingTransactionReportMaterialTypeId, 0); }
            set { SetInteger(SECTION_General, KEY_PackagingTransactionReportMaterialTypeId, value); }
        }

        /// <summary>
        /// Unlike the other string settings, which hand "" to GetValue, this one hands the string
        /// form of Guid.Empty, so callers that parse the result as a Guid receive GUID-formatted
        /// text rather than an empty string.
        /// </summary>
        public string DefaultPaLFormat
        {
            get { return GetValue(SECTION_General, KEY_DefaultPaLFormat, Guid.Empty.ToString()); }
            set { SetValue(SECTION_General, KEY_DefaultPaLFormat, value); }
        }

        public int DefaultFreshPackMarketerId
        {
            get { return GetInteger(SECTION_General, KEY_DefaultFreshPackMarketerId, 0); }
            set { SetInteger(SECTION_General, KEY_DefaultFreshPackMarketerId, value); }
        }

        public bool ShowOrderedProduceInList
        {
            get { return GetBoolean(SECTION_General, KEY_ShowOrderedProduceInList, false); }
            set { SetBoolean(SECTION_General, KEY_ShowOrderedProduceInList, value); }
        }

        public bool EnableEntitySets
        {
            get { return GetBoolean(SECTION_General, KEY_EnableEntitySets, false); }
            set { SetBoolean(SECTION_General, KEY_EnableEntitySets, value); }
        }

        public bool ShowBatchSummaryReportSizeDistributionByTE
        {
            get { return GetBoolean(SECTION_General, KEY_ShowBatchSummaryReportSizeDistributionByTE, false); }
            set { SetBoolean(SECTION_General, KEY_ShowBatchSummaryReportSizeDistributionByTE, value); }
        }

        /// <summary>
        /// Fourth boolean that hands true to GetBoolean.
        /// </summary>
        public bool UseBulkMethods
        {
            get { return GetBoolean(SECTION_General, KEY_UseBulkMethods, true); }
            set { SetBoolean(SECTION_General, KEY_UseBulkMethods, value); }
        }

        public string PackrunInvoiceExportFolder
        {
            get { return GetValue(SECTION_General, KEY_PackrunInvoiceExportFolder, ""); }
            set { SetValue(SECTION_General, KEY_PackrunInvoiceExportFolder, value); }
        }

        /// <summary>
        /// The only property here that uses GetText and SetText instead of GetValue and SetValue;
        /// the text is returned as stored, with no splitting into separate addresses.
        /// </summary>
        public string PackagingThresholdAlertEmailAddresses
        {
            get { return GetText(SECTION_General, KEY_PackagingThresholdAlertEmailAddresses, ""); }
            set { SetText(SECTION_General, KEY_PackagingThresholdAlertEmailAddresses, value); }
        }

        public bool SendPackagingThresholdAlerts
        {
            get { return GetBoolean(SECTION_General, KEY_SendPackagingThresholdAlerts, false); }
            set { SetBoolean(SECTION_General, KEY_SendPackagingThresholdAlerts, value); }
        }

        /// <summary>
        /// Integer id read through GetInteger, the same route as the other Default... ids read this
        /// way.
        /// </summary>
        public int DefaultJuiceGraderId
        {
            get { return GetInteger(SECTION_General, KEY_DefaultJuiceGraderId, 0); }
            set { SetInteger(SECTION_General, KEY_DefaultJuiceGraderId, value); }
        }

        public bool UseDespatchInProgress
        {
            get { return GetBoolean(SECTION_General, KEY_UseDespatchInProgress, false); }
            set { SetBoolean(SECTION_General, KEY_UseDespatchInProgress, value); }
        }

        public bool UseGrowerJuiceLineProcess
        {
            get { return GetBoolean(SECTION_General, KEY_UseGrowerJuiceLineProcess, false); }
            set { SetBoolean(SECTION_General, KEY_UseGrowerJuiceLineProcess, value); }
        }

        public bool PreventPalletisationOnCompletedPackruns
        {
            get { return GetBoolean(SECTION_General, KEY_PreventPalletisationOnCompletedPackruns, false); }
            set { SetBoolean(SECTION_General, KEY_PreventPalletisationOnCompletedPackruns, value); }
        }

        public bool ChooseGradersForEvdaniaBinTip
        {
            get { return GetBoolean(SECTION_General, KEY_ChooseGradersForEvdaniaBinTip, false); }
            set { SetBoolean(SECTION_General, KEY_ChooseGradersForEvdaniaBinTip, value); }
        }

        /// <summary>
        /// Integer code read through GetInteger; as with PickerIntegrationType, no names are
        /// attached to its values in this code.
        /// </summary>
        public int DeclarationOfIntentType
        {
            get { return GetInteger(SECTION_General, KEY_DeclarationOfIntentType, 0); }
            set { SetInteger(SECTION_General, KEY_DeclarationOfIntentType, value); }
        }

        public bool EnablePalletTypeChange
        {
            get { return GetBoolean(SECTION_General, KEY_EnablePalletTypeChange, false); }
            set { SetBoolean(SECTION_General, KEY_EnablePalletTypeChange, value); }
        }

        /// <summary>
        /// The key constant is KEY_DefaultOrderMarket while the property is DefaultOrderMarketId;
        /// renaming the property does not rename the stored key, and renaming the key alone would
        /// leave earlier values unread.
        /// </summary>
        public int DefaultOrderMarketId
        {
            get { return GetInteger(SECTION_General, KEY_DefaultOrderMarket, 0); }
            set { SetInteger(SECTION_General, KEY_DefaultOrderMarket, value); }
        }

        public bool TakeFillWeightFromProduct
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_TakeFillWeightFromProduct, false);
            }
            set { SetBoolean(SECTION_General, KEY_TakeFillWeightFromProduct, value); }
        }

        public bool AllowTippingOfAllVarietiesOnPrepackPackruns
        {
            get { return GetBoolean(SECTION_General, KEY_AllowTippingOfAllVarietiesOnPrepackPackruns, false); }
            set { SetBoolean(SECTION_General, KEY_AllowTippingOfAllVarietiesOnPrepackPackruns, value); }
        }

        public bool SetMixedVarietyTippingOnPackrun
        {
            get { return GetBoolean(SECTION_General, KEY_SetMixedVarietyTippingOnPackrun, false); }
            set { SetBoolean(SECTION_General, KEY_SetMixedVarietyTippingOnPackrun, value); }
        }

        public bool DespatchProductByWeight
        {
            get { return GetBoolean(SECTION_General, KEY_DespatchProductByWeight, false); }
            set { SetBoolean(SECTION_General, KEY_DespatchProductByWeight, value); }
        }

        /// <summary>
        /// Read with GetInteger and written with SetInteger.
        /// </summary>
        public int DefaultChargeTypeId
        {
            get { return GetInteger(SECTION_General, KEY_DefaultChargeTypeId, 0); }
            set { SetInteger(SECTION_General, KEY_DefaultChargeTypeId, value); }
        }

        public bool SetHandlingUnitsToFillByWeight
        {
            get { return GetBoolean(SECTION_General, KEY_SetHandlingUnitsToFillByWeight, false); }
            set { SetBoolean(SECTION_General, KEY_SetHandlingUnitsToFillByWeight, value); }
        }

        public string DoiCompanyPrefix
        {
            get { return GetValue(SECTION_General, KEY_DoiCompanyPrefix, ""); }
            set { SetValue(SECTION_General, KEY_DoiCompanyPrefix, value); }
        }

        public bool ModifyPalletEnquiryOnReportingUnit
        {
            get { return GetBoolean(SECTION_General, KEY_ModifyPalletEnquiryOnReportingUnit, false); }
            set { SetBoolean(SECTION_General, KEY_ModifyPalletEnquiryOnReportingUnit, value); }
        }

        public bool UseCalsaVelConsignmentNote
        {
            get { return GetBoolean(SECTION_General, KEY_UseCalsaVelConsignmentNote, false); }
            set { SetBoolean(SECTION_General, KEY_UseCalsaVelConsignmentNote, value); }
        }

        public bool UseObneTiaConsignmentNote
        {
            get { return GetBoolean(SECTION_General, KEY_UseObneTiaConsignmentNote, false); }
            set { SetBoolean(SECTION_General, KEY_UseObneTiaConsignmentNote, value); }
        }

        public bool PreventPalletisedStockDeletionOnCompletedRuns
        {
            get { return GetBoolean(SECTION_General, KEY_PreventPalletisedStockDeletionOnCompletedRuns, false); }
            set
            {
                SetBoolean(SECTION_General, KEY_PreventPalletisedStockDeletionOnCompletedRuns,
                    value);
            }
        }

        public bool PreventLabelChangeAtPackJobSetUp
        {
            get { return GetBoolean(SECTION_General, KEY_PreventLabelChangeAtPackJobSetUp, false); }
            set { SetBoolean(SECTION_General, KEY_PreventLabelChangeAtPackJobSetUp, value); }
        }

        public bool ShowPackagingSummaryOnStandardConsignmentNote
        {
            get { return GetBoolean(SECTION_General, KEY_ShowPackagingSummaryOnStandardConsignmentNote, false); }
            set { SetBoolean(SECTION_General, KEY_ShowPackagingSummaryOnStandardConsignmentNote, value); }
        }

        public bool SortPackoutReports
        {
            get { return GetBoolean(SECTION_General, KEY_SortPackoutReports, false); }
            set { SetBoolean(SECTION_General, KEY_SortPackoutReports, value); }
        }

        public bool EnableBulkFinalisation
        {
            get { return GetBoolean(SECTION_General, KEY_EnableBulkFinalisation, false); }
            set { SetBoolean(SECTION_General, KEY_EnableBulkFinalisation, value); }
        }

        /// <summary>
        /// Written with SetValue and value.ToString() rather than SetInteger, and read back through
        /// GetValue and Conversions.ToInteger, so both directions use the text accessors: 42 is
        /// stored as "42" and read back as 42.
        /// </summary>
        public int DefaultPackrunSupplierId
        {
            get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultPackrunSupplierId, 0.ToString())); }
            set { SetValue(SECTION_General, KEY_DefaultPackrunSupplierId, value.ToString()); }
        }

        /// <summary>
        /// Same text round-trip as DefaultPackrunSupplierId: written with SetValue and ToString,
        /// read through GetValue and Conversions.ToInteger.
        /// </summary>
        public int DefaultPackrunSupplierModuleId
        {
            get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultPackrunSupplierModuleId, 0.ToString())); }
            set { SetValue(SECTION_General, KEY_DefaultPackrunSupplierModuleId, value.ToString()); }
        }

        /// <summary>
        /// Same SetValue and Conversions.ToInteger round-trip as the two supplier ids above, so a
        /// stored "0" comes back as 0.
        /// </summary>
        public int DefaultPackrunPlantingId
        {
            get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultPackrunPlantingId, 0.ToString())); }
            set { SetValue(SECTION_General, KEY_DefaultPackrunPlantingId, value.ToString()); }
        }

        public bool UseTouchOrders
        {
            get { return GetBoolean(SECTION_General, KEY_UseTouchOrders, false); }
            set { SetBoolean(SECTION_General, KEY_UseTouchOrders, value); }
        }

        public bool TrackPackagingUsage
        {
            get { return GetBoolean(SECTION_General, KEY_TrackPackagingUsage, false); }
            set { SetBoolean(SECTION_General, KEY_TrackPackagingUsage, value); }
        }
    }
}
