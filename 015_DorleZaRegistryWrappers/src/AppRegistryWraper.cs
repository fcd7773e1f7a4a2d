/*
 * Exposes application settings as typed properties, each bound to one key constant inside the
 * SECTION_General section. A getter asks the inherited accessors for the stored value and passes a
 * literal fallback. The matching setter writes the new value back under the same key, so every
 * property is an independent read or write of one key, with no required call order. Flags go
 * through GetBoolean and SetBoolean, and whole numbers through GetInteger or through text
 * converted by Conversions.ToInteger. Dates travel as text that is formatted on write and parsed
 * on read. The class is partial, so these members join whatever else the type declares elsewhere.
 */
using System;
using Microsoft.VisualBasic.CompilerServices;
using Torvovia.Core.RegistryWrappers;
using Torvovia.Interfaces;

namespace DorleZa.RegistryWrappers
{
    public partial class AppRegistryWraper : BaseAppRegistryWrapper
    {
        /// <summary>
        /// Date of the last refresh-all-payments pass. It is kept as text rather than as a native
        /// date, so every read involves a parse step.
        /// </summary>
        public DateTime RefreshAllPaymentsLastRun
        {
            get
            {
                // The fallback is turned into text with the current culture and then parsed
                // straight back by DateTime.Parse, also with the current culture. If the stored
                // text cannot be parsed, DateTime.Parse throws FormatException rather than
                // returning the fallback.
                return DateTime.Parse(GetText(SECTION_General, KEY_RefreshAllPaymentsLastRun, Constants.EmptyDateValue.ToString()));
            }
            set
            {
                // value.ToString() writes the current culture's general date and time pattern, and
                // the getter parses it with the same culture. The round trip therefore relies on
                // both sides running under the same regional settings. Unlike the later date
                // settings, this one does not go through FormatDateText.
                SetText(SECTION_General, KEY_RefreshAllPaymentsLastRun, value.ToString());
            }
        }

        /// <summary>
        /// The false passed to GetBoolean is the fallback, so this feature reads as off until a
        /// value is written. Most flags in this class follow the same rule.
        /// </summary>
        public bool EnableSeedReceipts
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableSeedReceipts, false);
            }
            set
            {
                // Writes under exactly the section and key the getter reads. If the key constant
                // were changed on one side only, writes would land where reads never look, and the
                // setting would seem never to stick.
                SetBoolean(SECTION_General, KEY_EnableSeedReceipts, value);
            }
        }

        /// <summary>
        /// Independent on/off flag with a false fallback. Nothing in this class ties it to the
        /// other packrun flags below.
        /// </summary>
        public bool SeasonOnPackrun
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_SeasonOnPackrun, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_SeasonOnPackrun, value);
            }
        }

        /// <summary>
        /// Plain flag; a false fallback means reinstating pallets is off when the key is absent.
        /// </summary>
        public bool EnableReinstatePallets
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableReinstatePallets, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableReinstatePallets, value);
            }
        }

        /// <summary>
        /// This WinSCP flag and UseWinSCPSftp further down are stored under separate keys. Nothing
        /// here stops both from being true at once, so any precedence between them is decided by
        /// the code that reads them.
        /// </summary>
        public bool UseWINSCPNoFTPSecure
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseWINSCPNoFTPSecure, false);
            }

            set
            {
                SetBoolean(SECTION_General, KEY_UseWINSCPNoFTPSecure, value);
            }
        }

        /// <summary>
        /// This dispatch-date flag and DispatchDateFromFreightTimes are separate keys, both falling
        /// back to false. No exclusivity between them is enforced in this class.
        /// </summary>
        public bool DispatchDateFromDeliveryDaysToRegion
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_DispatchDateFromDeliveryDaysToRegion, false);
            }

            set
            {
                SetBoolean(SECTION_General, KEY_DispatchDateFromDeliveryDaysToRegion, value);
            }
        }

        /// <summary>
        /// Second dispatch-date source flag; see DispatchDateFromDeliveryDaysToRegion for how the
        /// two relate here.
        /// </summary>
        public bool DispatchDateFromFreightTimes
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_DispatchDateFromFreightTimes, false);
            }

            set
            {
                SetBoolean(SECTION_General, KEY_DispatchDateFromFreightTimes, value);
            }
        }

        /// <summary>
        /// Report option flag, off unless written.
        /// </summary>
        public bool IncludeInwardsSampleDataOnReport
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_IncludeInwardsSampleDataOnReport, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_IncludeInwardsSampleDataOnReport, value);
            }
        }

        /// <summary>
        /// Fingerprint text is returned exactly as stored, with string.Empty as the fallback. No
        /// format check happens here, so any text a caller sets is kept.
        /// </summary>
        public string PurchaseOrderFTPFingerPrint
        {
            get
            {
                return GetText(SECTION_General, KEY_PurchaseOrderFTPFingerPrint, string.Empty);
            }
            set
            {
                SetText(SECTION_General, KEY_PurchaseOrderFTPFingerPrint, value);
            }
        }

        /// <summary>
        /// Independent of UseWINSCPNoFTPSecure; both can be on together as far as this class is
        /// concerned.
        /// </summary>
        public bool UseWinSCPSftp
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseWinSCPSftp, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseWinSCPSftp, value);
            }
        }

        /// <summary>
        /// Flag with a false fallback; renaming plantings is off until enabled.
        /// </summary>
        public bool AllowPlantingRename
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_AllowPlantingRename, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_AllowPlantingRename, value);
            }
        }

        /// <summary>
        /// Flag read and written under its own key; off by default.
        /// </summary>
        public bool MaintainEndDateOnCompletedPackruns
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_MaintainEndDateOnCompletedPackruns, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_MaintainEndDateOnCompletedPackruns, value);
            }
        }

        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool TrackDownTimeAgainstPackruns
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_TrackDownTimeAgainstPackruns, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_TrackDownTimeAgainstPackruns, value);
            }
        }

        /// <summary>
        /// Whole-number setting read through GetInteger with 0 as the fallback. A caller therefore
        /// sees 0 both when nothing has been stored and when 0 was stored explicitly.
        /// </summary>
        public int BcLastProcessedPackagingReceiptEntryNo
        {
            get
            {
                return GetInteger(SECTION_General, KEY_BcLastProcessedPackagingReceiptEntryNo, 0);
            }
            set
            {
                // Stores the number exactly as given; no range or ordering check is applied, so a
                // smaller value can overwrite a larger one.
                SetInteger(SECTION_General, KEY_BcLastProcessedPackagingReceiptEntryNo, value);
            }
        }

        /// <summary>
        /// Truck-space validation flag, off unless written.
        /// </summary>
        public bool ValidateNumberOfSpacesOnTruck
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_ValidateNumberOfSpacesOnTruck, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_ValidateNumberOfSpacesOnTruck, value);
            }
        }

        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool KeepBulkPalletiseOpen
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_KeepBulkPalletiseOpen, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_KeepBulkPalletiseOpen, value);
            }
        }
        /// <summary>
        /// The GL code and its description below are separate keys. Setting one never updates the
        /// other, so callers that change the code should also set the matching description.
        /// </summary>
        public string BCGrowerPaymentGlCode
        {
            get
            {
                return GetText(SECTION_General, KEY_BCGrowerPaymentGlCode, string.Empty);
            }
            set
            {
                SetText(SECTION_General, KEY_BCGrowerPaymentGlCode, value);
            }
        }
        /// <summary>
        /// Companion description text for BCGrowerPaymentGlCode, returned verbatim.
        /// </summary>
        public string BCGrowerPaymentGlDescription
        {
            get
            {
                return GetText(SECTION_General, KEY_BCGrowerPaymentGlDescription, string.Empty);
            }
            set
            {
                SetText(SECTION_General, KEY_BCGrowerPaymentGlDescription, value);
            }
        }
        /// <summary>
        /// This flag and EnablePendingStatus further down are separate keys; the class does not
        /// link them.
        /// </summary>
        public bool UsePendingStatusForPORevisions
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UsePendingStatusForPORevisions, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UsePendingStatusForPORevisions, value);
            }
        }

        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool EnableFacilityOnOrderLine
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableFacilityOnOrderLine, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableFacilityOnOrderLine, value);
            }
        }

        /// <summary>
        /// Turns on tablet settings security. TabletPin is stored independently, so enabling this
        /// flag does not by itself set or check a pin.
        /// </summary>
        public bool EnableTabletSettingsSecurity
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableTabletSettingsSecurity, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableTabletSettingsSecurity, value);
            }
        }
        /// <summary>
        /// Kept as text rather than a number, so a pin with leading zeros keeps them, which an
        /// integer setting would drop.
        /// </summary>
        public string TabletPin
        {
            get
            {
                return GetText(SECTION_General, KEY_TabletPin, "");
            }
            set
            {
                SetText(SECTION_General, KEY_TabletPin, value);
            }
        }


        /// <summary>
        /// Queue flag, off unless written.
        /// </summary>
        public bool EnableProfitAndLossProcessQueue
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableProfitAndLossProcessQueue, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableProfitAndLossProcessQueue, value);
            }
        }

        /// <summary>
        /// Free text returned as stored.
        /// </summary>
        public string ProductionCompanyName
        {
            get
            {
                return GetText(SECTION_General, KEY_ProductionCompanyName, "");
            }
            set
            {
                SetText(SECTION_General, KEY_ProductionCompanyName, value);
            }
        }

        /// <summary>
        /// URL text is returned verbatim. No trailing-slash or scheme handling happens here, so
        /// callers combining it with paths must handle that themselves.
        /// </summary>
        public string MicrosoftURL
        {
            get
            {
                return GetText(SECTION_General, KEY_MicrosoftURL, "");
            }
            set
            {
                SetText(SECTION_General, KEY_MicrosoftURL, value);
            }
        }


        /// <summary>
        /// Same verbatim text handling as MicrosoftURL. BusinessCentralTransactionAPIURL is a
        /// separate key and is not derived from this one.
        /// </summary>
        public string BusinessCentralAPIURL
        {
            get
            {
                return GetText(SECTION_General, KEY_BusinessCentralAPIURL, "");
            }
            set
            {
                SetText(SECTION_General, KEY_BusinessCentralAPIURL, value);
            }
        }

        /// <summary>
        /// Identifier text passed through unchanged in both directions.
        /// </summary>
        public string ClientID
        {
            get
            {
                return GetText(SECTION_General, KEY_ClientID, "");
            }
            set
            {
                SetText(SECTION_General, KEY_ClientID, value);
            }
        }


        /// <summary>
        /// Text setting stored and returned without modification.
        /// </summary>
        public string ClientSQL
        {
            get
            {
                return GetText(SECTION_General, KEY_ClientSQL, "");
            }
            set
            {
                SetText(SECTION_General, KEY_ClientSQL, value);
            }
        }

        /// <summary>
        /// The three TwoIC identity values and the current token are all separate keys. This class
        /// applies no consistency check across them.
        /// </summary>
        public string TwoICClientId
        {
            get
            {
                return GetText(SECTION_General, KEY_TwoICClientId, "");
            }
            set
            {
                SetText(SECTION_General, KEY_TwoICClientId, value);
            }
        }

        /// <summary>
        /// Text passed through unchanged, with the same fallback as the other TwoIC settings.
        /// </summary>
        public string TwoICClientSecret
        {
            get
            {
                return GetText(SECTION_General, KEY_TwoICClientSecret, "");
            }
            set
            {
                SetText(SECTION_General, KEY_TwoICClientSecret, value);
            }
        }

        /// <summary>
        /// Identifier text for the TwoIC integration, returned as stored.
        /// </summary>
        public string TwoICDataBaseId
        {
            get
            {
                return GetText(SECTION_General, KEY_TwoICDataBaseId, "");
            }
            set
            {
                SetText(SECTION_General, KEY_TwoICDataBaseId, value);
            }
        }

        /// <summary>
        /// The TwoIC settings above are readable whether or not this flag is on. Gating on it is
        /// left to callers.
        /// </summary>
        public bool Enable2icIntegration
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_Enable2icIntegration, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_Enable2icIntegration, value);
            }
        }
        /// <summary>
        /// Dataphyll integration switch. The URL and key below are readable regardless of its
        /// value.
        /// </summary>
        public bool EnableDataphyllIntegration
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableDataphyllIntegration, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableDataphyllIntegration, value);
            }
        }

        /// <summary>
        /// URL text returned exactly as stored.
        /// </summary>
        public string DataphyllAPIURL
        {
            get
            {
                return GetText(SECTION_General, KEY_DataphyllAPIURL, "");
            }
            set
            {
                SetText(SECTION_General, KEY_DataphyllAPIURL, value);
            }
        }

        /// <summary>
        /// Key text passed through unchanged.
        /// </summary>
        public string DataphyllAPIKey
        {
            get
            {
                return GetText(SECTION_General, KEY_DataphyllAPIKey, "");
            }
            set
            {
                SetText(SECTION_General, KEY_DataphyllAPIKey, value);
            }
        }
        /// <summary>
        /// Import switch. InwardsReceiptImportInterval below is stored separately and is not zeroed
        /// when this is off.
        /// </summary>
        public bool EnableInwardsReceiptImport
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableInwardsReceiptImport, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableInwardsReceiptImport, value);
            }
        }

        /// <summary>
        /// Falls back to 60 when nothing is stored. The stored number is returned as is, with no
        /// lower bound, so 0 or a negative value reaches callers unchanged.
        /// </summary>
        public int InwardsReceiptImportInterval
        {
            get
            {
                return GetInteger(SECTION_General, KEY_InwardsReceiptImportInterval, 60);
            }
            set
            {
                SetInteger(SECTION_General, KEY_InwardsReceiptImportInterval, value);
            }
        }

        /// <summary>
        /// Falls back to -1 rather than 0, so a caller can tell an unset facility apart from a
        /// stored 0.
        /// </summary>
        public int DefaultImportFacilityId
        {
            get
            {
                return GetInteger(SECTION_General, KEY_DefaultImportFacilityId, -1);
            }
            set
            {
                SetInteger(SECTION_General, KEY_DefaultImportFacilityId, value);
            }
        }

        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool ExportPackagingOnFinalise
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_ExportPackagingOnFinalise, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_ExportPackagingOnFinalise, value);
            }
        }

        /// <summary>
        /// The token text and its expiry are separate keys. Writing a new token leaves the expiry
        /// untouched, so callers must set both to keep them consistent.
        /// </summary>
        public string TwoICCurrentToken
        {
            get
            {
                return GetText(SECTION_General, KEY_TwoICCurrentToken, "");
            }
            set
            {
                SetText(SECTION_General, KEY_TwoICCurrentToken, value);
            }
        }

        public DateTime TwoICCurrentTokenExpiry
        {
            get
            {
                // The fallback is a day-first date far in the future, handed to FormatDate the
                // same way any stored text would be.
                return FormatDate(GetText(SECTION_General, KEY_TwoICCurrentTokenExpiry, "31/12/2099"));
            }
            set
            {
                // Uses an explicit pattern with InvariantInfo instead of FormatDateText: day and
                // month without leading zeros, a four-digit year, a 12-hour hour and an AM/PM
                // designator. The stored text is therefore the same whatever the machine's
                // regional settings are.
                SetText(SECTION_General, KEY_TwoICCurrentTokenExpiry, value.ToString("d/M/yyyy h:mm:ss tt", System.Globalization.DateTimeFormatInfo.InvariantInfo));
            }
        }

        /// <summary>
        /// Separate key from BusinessCentralAPIURL, returned verbatim.
        /// </summary>
        public string BusinessCentralTransactionAPIURL
        {
            get
            {
                return GetText(SECTION_General, KEY_BusinessCentralTransactionAPIURL, "");
            }
            set
            {
                SetText(SECTION_General, KEY_BusinessCentralTransactionAPIURL, value);
            }
        }


        /// <summary>
        /// The sales invoice and sales credit GL settings come as code and description pairs, each
        /// stored under its own key. Updating a code leaves its description as it was.
        /// </summary>
        public string BcSalesInvoiceGlCode
        {
            get
            {
                return GetText(SECTION_General, KEY_BcSalesInvoiceGlCode, "");
            }
            set
            {
                SetText(SECTION_General, KEY_BcSalesInvoiceGlCode, value);
            }
        }
        /// <summary>
        /// Description paired with BcSalesInvoiceGlCode.
        /// </summary>
        public string BcSalesInvoiceGlDescription
        {
            get
            {
                return GetText(SECTION_General, KEY_BcSalesInvoiceGlDescription, "");
            }
            set
            {
                SetText(SECTION_General, KEY_BcSalesInvoiceGlDescription, value);
            }
        }

        /// <summary>
        /// Credit GL code; its description is held separately in BcSalesCreditGlDescription.
        /// </summary>
        public string BcSalesCreditGlCode
        {
            get
            {
                return GetText(SECTION_General, KEY_BcSalesCreditGlCode, "");
            }
            set
            {
                SetText(SECTION_General, KEY_BcSalesCreditGlCode, value);
            }
        }
        /// <summary>
        /// Description paired with BcSalesCreditGlCode.
        /// </summary>
        public string BcSalesCreditGlDescription
        {
            get
            {
                return GetText(SECTION_General, KEY_BcSalesCreditGlDescription, "");
            }
            set
            {
                SetText(SECTION_General, KEY_BcSalesCreditGlDescription, value);
            }
        }

        /// <summary>
        /// One of only two flags in this class whose fallback is true; the other is
        /// GatherPackrunsByPaymentRunDate. An unset key therefore selects the V2 packout report.
        /// </summary>
        public bool UsePackoutReportV2
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UsePackoutReportV2, true);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UsePackoutReportV2, value);
            }
        }

        /// <summary>
        /// Flag with a false fallback. FreshPlatformApiUrl is stored independently of it.
        /// </summary>
        public bool UseFreshPlatformQuality
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseFreshPlatformQuality, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseFreshPlatformQuality, value);
            }
        }

        /// <summary>
        /// From here on, many text settings go through GetValue and SetValue instead of GetText and
        /// SetText. Both pairs take a section, a key and a text fallback.
        /// </summary>
        public string FreshPlatformApiUrl
        {
            get
            {
                return GetValue(SECTION_General, KEY_FreshPlatformApiUrl, "");
            }
            set
            {
                SetValue(SECTION_General, KEY_FreshPlatformApiUrl, value);
            }
        }


        /// <summary>
        /// This setting and DefaultInwardsPickTypeIdOnReceipt are separate ids, both falling back
        /// to -1 when unset.
        /// </summary>
        public int DefaultInwardsPickTypeId
        {
            get
            {
                return GetInteger(SECTION_General, KEY_DefaultInwardsPickTypeId, -1);
            }
            set
            {
                SetInteger(SECTION_General, KEY_DefaultInwardsPickTypeId, value);
            }
        }
        /// <summary>
        /// Independent of DefaultInwardsPickTypeId; changing one does not affect the other.
        /// </summary>
        public int DefaultInwardsPickTypeIdOnReceipt
        {
            get
            {
                return GetInteger(SECTION_General, KEY_DefaultInwardsPickTypeIdOnReceipt, -1);
            }
            set
            {
                SetInteger(SECTION_General, KEY_DefaultInwardsPickTypeIdOnReceipt, value);
            }
        }

        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool ReverseCreditToCustomer
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_ReverseCreditToCustomer, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_ReverseCreditToCustomer, value);
            }
        }

        /// <summary>
        /// GL code text returned as stored through GetValue.
        /// </summary>
        public string GPAccountsReceiveableGLcode
        {
            get
            {
                return GetValue(SECTION_General, KEY_GPAccountsReceiveableGLcode, "");
            }
            set
            {
                SetValue(SECTION_General, KEY_GPAccountsReceiveableGLcode, value);
            }
        }

        /// <summary>
        /// Reads through FormatDate and writes through FormatDateText, a symmetric pair. That keeps
        /// the stored text in whatever form FormatDate expects.
        /// </summary>
        public DateTime OperationalCostServiceSendTime
        {
            get
            {
                return FormatDate(GetText(SECTION_General, KEY_OperationalCostServiceSendTime, "31/12/2099"));
            }
            set
            {
                // Uses FormatDateText rather than value.ToString(), unlike
                // RefreshAllPaymentsLastRun.
                SetText(SECTION_General, KEY_OperationalCostServiceSendTime, FormatDateText(value));
            }
        }

        /// <summary>
        /// Same date round trip as OperationalCostServiceSendTime, including the same far-future
        /// fallback text.
        /// </summary>
        public DateTime LatestBCInventoryExport
        {
            get
            {
                return FormatDate(GetText(SECTION_General, KEY_LatestBCInventoryExport, "31/12/2099"));
            }
            set
            {
                SetText(SECTION_General, KEY_LatestBCInventoryExport, FormatDateText(value));
            }
        }

        /// <summary>
        /// Report version flag; unlike UsePackoutReportV2, its fallback is false.
        /// </summary>
        public bool UseProfitAndLossReportV2
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseProfitAndLossReportV2, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseProfitAndLossReportV2, value);
            }
        }
        /// <summary>
        /// Service URL text through GetValue, returned verbatim.
        /// </summary>
        public string GreatPlainsWebServiceURL
        {
            get
            {
                return GetValue(SECTION_General, KEY_GreatPlainsWebServiceURL, "");
            }

            set
            {
                SetValue(SECTION_General, KEY_GreatPlainsWebServiceURL, value);
            }
        }
        /// <summary>
        /// User agent text kept exactly as given.
        /// </summary>
        public string GreatPlainsUserAgent
        {
            get
            {
                return GetValue(SECTION_General, KEY_GreatPlainsUserAgent, "");
            }

            set
            {
                SetValue(SECTION_General, KEY_GreatPlainsUserAgent, value);
            }
        }

        /// <summary>
        /// Scan flag. PersistantAlternatePalletNumber below is a separate key, so turning this off
        /// does not clear that one.
        /// </summary>
        public bool ScanAlternatePalletNumber
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_ScanAlternatePalletNumber, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_ScanAlternatePalletNumber, value);
            }
        }
        /// <summary>
        /// Flag with a false fallback, stored independently of ScanAlternatePalletNumber.
        /// </summary>
        public bool PersistantAlternatePalletNumber
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_PersistantAlternatePalletNumber, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_PersistantAlternatePalletNumber, value);
            }
        }

        /// <summary>
        /// The archive and import folder settings are separate keys holding path text. No existence
        /// check happens here.
        /// </summary>
        public string DefaultPOEDIArchiveFolder
        {
            get
            {
                return GetValue(SECTION_General, KEY_DefaultPOEDIArchiveFolder, "");
            }

            set
            {
                SetValue(SECTION_General, KEY_DefaultPOEDIArchiveFolder, value);
            }
        }
        /// <summary>
        /// Import folder path, returned as stored.
        /// </summary>
        public string DefaultPOEDIImportFolder
        {
            get
            {
                return GetValue(SECTION_General, KEY_DefaultPOEDIImportFolder, "");
            }

            set
            {
                SetValue(SECTION_General, KEY_DefaultPOEDIImportFolder, value);
            }
        }
        /// <summary>
        /// Stored as text and converted on read. For example, stored "3" gives 3, and an empty key
        /// falls back to "1", giving 1. Text that is not numeric makes Conversions.ToInteger throw
        /// InvalidCastException.
        /// </summary>
        public int PurchaseOrderImportTypeId
        {
            get
            {
                return Conversions.ToInteger(GetValue(SECTION_General, KEY_PurchaseOrderImportTypeId, 1.ToString()));
            }
            set
            {
                // Writes the number as text, so the getter's Conversions.ToInteger can read it
                // back.
                SetValue(SECTION_General, KEY_PurchaseOrderImportTypeId, value.ToString());
            }
        }
        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool SetETAFromRequiredBy
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_SetETAFromRequiredBy, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_SetETAFromRequiredBy, value);
            }
        }

        /// <summary>
        /// Packing attributes flag, off unless written.
        /// </summary>
        public bool EnablePackrunPackingAttributes
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnablePackrunPackingAttributes, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnablePackrunPackingAttributes, value);
            }
        }

        public DateTime FirstDayOfPacking
        {
            get
            {
                // The fallback is built by parsing a fixed ISO-form literal with
                // Conversions.ToDate and turning it back into text with Conversions.ToString.
                // FormatDate therefore receives culture-formatted text rather than the raw
                // literal.
                return FormatDate(GetText(SECTION_General, KEY_FirstDayOfPacking, Conversions.ToString(Conversions.ToDate("2021-04-21"))));
            }
            set
            {
                // Written through FormatDateText, matching the FormatDate read above.
                SetText(SECTION_General, KEY_FirstDayOfPacking, FormatDateText(value));
            }
        }

        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool AllowBinFillingByTCE
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_AllowBinFillingByTCE, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_AllowBinFillingByTCE, value);
            }
        }
        /// <summary>
        /// The three MAF connection settings are distinct keys; each returns its text verbatim.
        /// </summary>
        public string MAFCtpDbConnection
        {
            get
            {
                return GetValue(SECTION_General, KEY_MAFCtpDbConnection, "");
            }
            set
            {
                SetValue(SECTION_General, KEY_MAFCtpDbConnection, value);
            }
        }
        /// <summary>
        /// Cost-chars V2 switch, off unless written.
        /// </summary>
        public bool EnableCostCharsV2
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableCostCharsV2, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableCostCharsV2, value);
            }
        }

        /// <summary>
        /// Connection text, independent of MAFCtpDbConnection and MAFDbConnection.
        /// </summary>
        public string MAFOrpheaDbConnection
        {
            get
            {
                return GetValue(SECTION_General, KEY_MAFOrpheaDbConnection, "");
            }
            set
            {
                SetValue(SECTION_General, KEY_MAFOrpheaDbConnection, value);
            }
        }
        /// <summary>
        /// Third connection key in the MAF group.
        /// </summary>
        public string MAFDbConnection
        {
            get
            {
                return GetValue(SECTION_General, KEY_MAFDbConnection, "");
            }
            set
            {
                SetValue(SECTION_General, KEY_MAFDbConnection, value);
            }
        }
        /// <summary>
        /// Falls back to 1, unlike the id settings earlier that fall back to -1. An unset grader
        /// therefore reads as id 1.
        /// </summary>
        public int DefaultPackingLineGraderId
        {
            get
            {
                return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultPackingLineGraderId, 1.ToString()));
            }
            set
            {
                SetValue(SECTION_General, KEY_DefaultPackingLineGraderId, value.ToString());
            }
        }
        /// <summary>
        /// Same text-to-int round trip and fallback of 1 as DefaultPackingLineGraderId.
        /// </summary>
        public int DefaultPresizeGraderId
        {
            get
            {
                return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultPresizeGraderId, 1.ToString()));
            }
            set
            {
                SetValue(SECTION_General, KEY_DefaultPresizeGraderId, value.ToString());
            }
        }
        /// <summary>
        /// Version number with a fallback of 1, read through Conversions.ToInteger like the grader
        /// ids.
        /// </summary>
        public int MAFIntegrationVersion
        {
            get
            {
                return Conversions.ToInteger(GetValue(SECTION_General, KEY_MAFIntegrationVersion, 1.ToString()));
            }
            set
            {
                SetValue(SECTION_General, KEY_MAFIntegrationVersion, value.ToString());
            }
        }

        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool OrderlineMatchingExclGrade
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_OrderlineMatchingExclGrade, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_OrderlineMatchingExclGrade, value);
            }
        }

        /// <summary>
        /// Falls back to "0", giving 0. Non-numeric stored text throws on conversion, as with the
        /// other text-backed integers.
        /// </summary>
        public int ScaleTipNumberOfReadsForTip
        {
            get
            {
                return Conversions.ToInteger(GetValue(SECTION_General, KEY_ScaleTipNumberOfReadsForTip, 0.ToString()));
            }
            set
            {
                SetValue(SECTION_General, KEY_ScaleTipNumberOfReadsForTip, value.ToString());
            }
        }
        /// <summary>
        /// Separate key from ScaleTipNumberOfReadsForTip, with the same 0 fallback.
        /// </summary>
        public int ScaleTipFinishedValue
        {
            get
            {
                return Conversions.ToInteger(GetValue(SECTION_General, KEY_ScaleTipFinishedValue, 0.ToString()));
            }
            set
            {
                SetValue(SECTION_General, KEY_ScaleTipFinishedValue, value.ToString());
            }
        }

        /// <summary>
        /// Matching flag, off unless written.
        /// </summary>
        public bool EnableOrderMultiExternalCodeMatching
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableOrderMultiExternalCodeMatching, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableOrderMultiExternalCodeMatching, value);
            }
        }

        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool UseSubCustomer
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseSubCustomer, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseSubCustomer, value);
            }
        }
        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool AllowChangeOnPackunType
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_AllowChangeOnPackunType, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_AllowChangeOnPackunType, value);
            }
        }
        /// <summary>
        /// Invoice description text returned as stored.
        /// </summary>
        public string SalesInvoiceDescription
        {
            get
            {
                return GetValue(SECTION_General, KEY_SalesInvoiceDescription, "");
            }
            set
            {
                SetValue(SECTION_General, KEY_SalesInvoiceDescription, value);
            }
        }

        /// <summary>
        /// Apportioning flag, off unless written.
        /// </summary>
        public bool ApportionByGrossWeight
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_ApportionByGrossWeight, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_ApportionByGrossWeight, value);
            }
        }
        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool PurchaseOrderPricedbyDefault
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_PurchaseOrderPricedbyDefault, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_PurchaseOrderPricedbyDefault, value);
            }
        }
        /// <summary>
        /// Report option flag, off by default.
        /// </summary>
        public bool IncludeExteralRefOnPalletList
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_IncludeExteralRefOnPalletList, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_IncludeExteralRefOnPalletList, value);
            }
        }

        /// <summary>
        /// Flag; separate from EnableProfitAndLossProcessQueue and UseProfitAndLossReportV2.
        /// </summary>
        public bool EnableProfitAndLossCostRedistribution
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableProfitAndLossCostRedistribution, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableProfitAndLossCostRedistribution, value);
            }
        }

        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool SetCustomerGroupOnBrand
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_SetCustomerGroupOnBrand, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_SetCustomerGroupOnBrand, value);
            }
        }
        /// <summary>
        /// This is the first of seven document flags ending with UseObreVoDocs. Each has its own
        /// key, and nothing here limits how many can be on together.
        /// </summary>
        public bool UseRiceDocs
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseRiceDocs, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseRiceDocs, value);
            }
        }
        /// <summary>
        /// Second of the document flags, off unless written.
        /// </summary>
        public bool UseLanmeriaDocs
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseLanmeriaDocs, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseLanmeriaDocs, value);
            }
        }
        /// <summary>
        /// Document flag, independent of the others.
        /// </summary>
        public bool UseDalrovelDocs
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseDalrovelDocs, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseDalrovelDocs, value);
            }
        }
        /// <summary>
        /// Document flag with a false fallback.
        /// </summary>
        public bool UseDorbeRelDocs
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseDorbeRelDocs, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseDorbeRelDocs, value);
            }
        }
        /// <summary>
        /// Document flag with a false fallback.
        /// </summary>
        public bool UseIxvinixDocs
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseIxvinixDocs, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseIxvinixDocs, value);
            }
        }

        /// <summary>
        /// Document flag, stored under its own key.
        /// </summary>
        public bool UseDorrotiaNADocs
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseDorrotiaNADocs, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseDorrotiaNADocs, value);
            }
        }
        /// <summary>
        /// Last of the seven document flags.
        /// </summary>
        public bool UseObreVoDocs
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseObreVoDocs, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseObreVoDocs, value);
            }
        }

        /// <summary>
        /// Bucket scanning flag, off unless written.
        /// </summary>
        public bool PostReceiptBucketScanning
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_PostReceiptBucketScanning, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_PostReceiptBucketScanning, value);
            }
        }

        /// <summary>
        /// The PortEdi settings form a group of separate keys. Each text value is returned
        /// verbatim, and none is checked against PortEdiUseSFTP here.
        /// </summary>
        public string PortEdiRemoteDirectory
        {
            get
            {
                return GetValue(SECTION_General, KEY_PortEdiRemoteDirectory, "");
            }
            set
            {
                SetValue(SECTION_General, KEY_PortEdiRemoteDirectory, value);
            }
        }
        /// <summary>
        /// Text value through GetValue.
        /// </summary>
        public string PortEdiSFTPDictionary
        {
            get
            {
                return GetValue(SECTION_General, KEY_PortEdiSFTPDictionary, "");
            }
            set
            {
                SetValue(SECTION_General, KEY_PortEdiSFTPDictionary, value);
            }
        }
        /// <summary>
        /// Host text, stored without validation.
        /// </summary>
        public string PortEdiSFTPHost
        {
            get
            {
                return GetValue(SECTION_General, KEY_PortEdiSFTPHost, "");
            }
            set
            {
                SetValue(SECTION_General, KEY_PortEdiSFTPHost, value);
            }
        }
        /// <summary>
        /// User name text returned as stored.
        /// </summary>
        public string PortEdiUsername
        {
            get
            {
                return GetValue(SECTION_General, KEY_PortEdiUsername, "");
            }
            set
            {
                SetValue(SECTION_General, KEY_PortEdiUsername, value);
            }
        }
        /// <summary>
        /// Passed through unchanged, like the other PortEdi text values.
        /// </summary>
        public string PortEdiPassword
        {
            get
            {
                return GetValue(SECTION_General, KEY_PortEdiPassword, "");
            }
            set
            {
                SetValue(SECTION_General, KEY_PortEdiPassword, value);
            }
        }
        /// <summary>
        /// Selects SFTP for the PortEdi group. The host and credentials above are read the same way
        /// whatever this flag holds.
        /// </summary>
        public bool PortEdiUseSFTP
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_PortEdiUseSFTP, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_PortEdiUseSFTP, value);
            }
        }

        /// <summary>
        /// Second flag whose fallback is true, so packruns are gathered by payment run date unless
        /// this is explicitly set to false.
        /// </summary>
        public bool GatherPackrunsByPaymentRunDate
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_GatherPackrunsByPaymentRunDate, true);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_GatherPackrunsByPaymentRunDate, value);
            }
        }
        /// <summary>
        /// Pending status flag, separate from UsePendingStatusForPORevisions.
        /// </summary>
        public bool EnablePendingStatus
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnablePendingStatus, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnablePendingStatus, value);
            }
        }


        /// <summary>
        /// Script text is stored and returned exactly as given. This class does not run or inspect
        /// it.
        /// </summary>
        public string DatabaseMaintenanceScript
        {
            get
            {
                return GetText(SECTION_General, KEY_DatabaseMaintenanceScript, "");
            }
            set
            {
                SetText(SECTION_General, KEY_DatabaseMaintenanceScript, value);
            }
        }

        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool AutoCreatePurchaseOrders
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_AutoCreatePurchaseOrders, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_AutoCreatePurchaseOrders, value);
            }
        }
        /// <summary>
        /// Falls back to "0", giving 0 when no format has been stored.
        /// </summary>
        public int ReworkRunReportFormatId
        {
            get
            {
                return Conversions.ToInteger(GetValue(SECTION_General, KEY_ReworkRunReportFormatId, 0.ToString()));
            }
            set
            {
                SetValue(SECTION_General, KEY_ReworkRunReportFormatId, value.ToString());
            }
        }
        public int DefaultReworkBatchId
        {
            get
            {
                // The parentheses are needed: without them, -1.ToString() parses as the negation
                // of a string and does not compile. The fallback text "-1" converts back to -1.
                return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultReworkBatchId, (-1).ToString()));
            }
            set
            {
                SetValue(SECTION_General, KEY_DefaultReworkBatchId, value.ToString());
            }
        }

        /// <summary>
        /// Flag with a false fallback, independent of EnableReworkPackruns.
        /// </summary>
        public bool EnableDegreeningPackrun
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableDegreeningPackrun, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableDegreeningPackrun, value);
            }
        }
        /// <summary>
        /// Rework packrun switch; ReworkRunReportFormatId and DefaultReworkBatchId are readable
        /// regardless of it.
        /// </summary>
        public bool EnableReworkPackruns
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableReworkPackruns, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableReworkPackruns, value);
            }
        }

        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool UsePackagingPurchaseOrders
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UsePackagingPurchaseOrders, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UsePackagingPurchaseOrders, value);
            }
        }

        /// <summary>
        /// Flag, off unless written.
        /// </summary>
        public bool RemoveChoiceReplacement
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_RemoveChoiceReplacement, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_RemoveChoiceReplacement, value);
            }
        }


        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool IgnoreTCEOnMasterDataDownload
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_IgnoreTCEOnMasterDataDownload, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_IgnoreTCEOnMasterDataDownload, value);
            }
        }

        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool PopInvoiceNumFromExtRef
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_PopInvoiceNumFromExtRef, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_PopInvoiceNumFromExtRef, value);
            }
        }
        /// <summary>
        /// Despatching flag; AutoPopulateExternalLoadNumber is stored separately.
        /// </summary>
        public bool EnableTruckLoadDespatching
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableTruckLoadDespatching, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableTruckLoadDespatching, value);
            }
        }

        /// <summary>
        /// Flag with a false fallback.
        /// </summary>
        public bool AutoPopulateExternalLoadNumber
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_AutoPopulateExternalLoadNumber, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_AutoPopulateExternalLoadNumber, value);
            }
        }

        /// <summary>
        /// Flag, off unless written.
        /// </summary>
        public bool EnableUnexportOfInvoices
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableUnexportOfInvoices, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableUnexportOfInvoices, value);
            }
        }

        /// <summary>
        /// Kept as text, so an account number with leading zeros keeps them.
        /// </summary>
        public string MyobArPOAccountNumber
        {
            get
            {
                return GetValue(SECTION_General, KEY_MyobArPOAccountNumber, "");
            }
            set
            {
                SetValue(SECTION_General, KEY_MyobArPOAccountNumber, value);
            }
        }

        /// <summary>
        /// Last flag in the class, following the same false-fallback pattern as the others.
        /// </summary>
        public bool IgnoreSSCCPalletScans
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_IgnoreSSCCPalletScans, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_IgnoreSSCCPalletScans, value);
            }
        }
    }


}
