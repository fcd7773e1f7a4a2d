/*
 * Maps application settings onto typed properties of the base registry wrapper. Each getter reads
 * one key, nearly always under SECTION_General, passing a default argument, and each setter writes
 * the same key back. Flags use GetBoolean/SetBoolean, text uses GetText/SetText or
 * GetValue/SetValue, images use GetImage/SetImage, and two id lists are kept as comma-separated
 * text. Integers come in two styles: GetInteger/SetInteger, or text read with GetValue and
 * converted by Conversions.ToInteger but written with SetInteger (or with SetValue for
 * AlratraSeasonId). No field lives in this part of the class; each access calls the base wrapper.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Microsoft.VisualBasic.CompilerServices;
using System.Drawing;

using Torvovia.Core.RegistryWrappers;

namespace DorleZa.RegistryWrappers
{
	public partial class AppRegistryWraper : BaseAppRegistryWrapper
	{
		/// <summary>
		/// The date is kept as text: FormatDate parses what GetText returns, and FormatDateText
		/// builds what the setter writes. The two must agree on format, or a saved date will not
		/// read back. The default string passed here goes through the same parse.
		/// </summary>
		public DateTime PackagingMaterialLastExportDate {
			get {
				return FormatDate(GetText(SECTION_General, KEY_PackagingMaterialLastExportDate, "31/12/2099"));
			}
			set {
				SetText(SECTION_General, KEY_PackagingMaterialLastExportDate, FormatDateText(value));
			}
		}

		/// <summary>
		/// Flags in this file pass false as their default, except UsePackCaching,
		/// SyncGrowerEmailAddresses and UseQueryHintsForPalletReport, which pass true. The getter
		/// and setter of each flag use the same key constant.
		/// </summary>
		public bool MarketerBySupplier {
			get {
				return GetBoolean(SECTION_General, KEY_MarketerBySupplier, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_MarketerBySupplier, value);
			}
		}

		public bool UseGraderMap {
			get {
				return GetBoolean(SECTION_General, KEY_UseGraderMap, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UseGraderMap, value);
			}
		}

		public bool UseNtlDocuments {
			get {
				return GetBoolean(SECTION_General, KEY_UseNtlDocuments, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UseNtlDocuments, value);
			}
		}

		/// <summary>
		/// Integer setting with 2 as its default argument. GetInteger and SetInteger keep it typed,
		/// unlike the settings further down that read text and convert it.
		/// </summary>
		public int PackingModeId {
			get {
				return GetInteger(SECTION_General, KEY_PackingModeId, 2);
			}
			set {
				SetInteger(SECTION_General, KEY_PackingModeId, value);
			}
		}

		/// <summary>
		/// Plain text setting with an empty default; the setter writes the value as given, with no
		/// trimming or checks here.
		/// </summary>
		public string ConsignmentDeclaration {
			get {
				return GetText(SECTION_General, KEY_ConsignmentDeclaration, "");
			}
			set {
				SetText(SECTION_General, KEY_ConsignmentDeclaration, value);
			}
		}

		public bool ValidateALRATRARegistration {
			get {
				return GetBoolean(SECTION_General, KEY_ValidateALRATRARegistration, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_ValidateALRATRARegistration, value);
			}
		}

		public bool AutoRecalculateSummaries {
			get {
				return GetBoolean(SECTION_General, KEY_AutoRecalculateSummaries, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_AutoRecalculateSummaries, value);
			}
		}

		public bool AutoBatchCreation {
			get {
				return GetBoolean(SECTION_General, KEY_AutoBatchCreation, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_AutoBatchCreation, value);
			}
		}

		/// <summary>
		/// Reads a comma-separated list of integer ids and hands them back boxed as objects. The
		/// setter writes the same format, so a list survives a write followed by a read.
		/// </summary>
		public List<object> ALRATRAProduceIds {
			get {
				List<object> Ids = new List<object>();

				try {
					string ALRATRAProduceIDs = GetValue(SECTION_General, KEY_ALRATRAProduceIds, "");
					// A stored "4,9" gives [4, 9]. An empty stored value splits into one empty
					// piece, Conversions.ToInteger throws on it, and the catch returns the empty
					// list, so the getter does not throw over bad text.
					Ids.AddRange(ALRATRAProduceIDs.Split(',').Select(id => Conversions.ToInteger(id)).Cast<object>());
				} catch (Exception ex) {
				}

				return Ids;
			}
			set {
				// Each item's ToString is joined with commas: [4, 9] is stored as "4,9", and an
				// empty list as empty text. An item whose text is not an integer is still written,
				// but it makes the getter's parse fail.
				string strUpdateIDs = string.Join(",", value.ToArray());
				SetValue(SECTION_General, KEY_ALRATRAProduceIds, strUpdateIDs);
			}
		}

		/// <summary>
		/// Path text read with GetValue rather than GetText; nothing here checks that the file
		/// exists.
		/// </summary>
		public string ProductImportTemplateFilePath {
			get {
				return GetValue(SECTION_General, KEY_ProductImportTemplateFilePath, "");
			}
			set {
				SetValue(SECTION_General, KEY_ProductImportTemplateFilePath, value);
			}
		}

		public bool UseProductCodeGenerator {
			get {
				return GetBoolean(SECTION_General, KEY_UseProductCodeGenerator, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UseProductCodeGenerator, value);
			}
		}

		/// <summary>
		/// The node print settings below (host labels, cloud printing, host path and the URI
		/// credentials) are independent keys, and this class links none of them.
		/// </summary>
		public bool HostLabelsForNodePrint {
			get {
				return GetBoolean(SECTION_General, KEY_HostLabelsForNodePrint, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_HostLabelsForNodePrint, value);
			}
		}

		public bool EnableCloudPrinting {
			get {
				return GetBoolean(SECTION_General, KEY_EnableCloudPrinting, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_EnableCloudPrinting, value);
			}
		}

		public string NodePrintHostPath {
			get {
				return GetText(SECTION_General, KEY_NodePrintHostPath, "");
			}
			set {
				SetText(SECTION_General, KEY_NodePrintHostPath, value);
			}
		}

		/// <summary>
		/// This flag and the log path below are separate keys. The path is read with GetText and is
		/// not tied to the flag here.
		/// </summary>
		public bool ErrorLoggingForInvoiceEmailing {
			get {
				return GetBoolean(SECTION_General, KEY_ErrorLoggingForInvoiceEmailing, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_ErrorLoggingForInvoiceEmailing, value);
			}
		}
		public string InvoiceEmailingLogPath {
			get {
				return GetText(SECTION_General, KEY_InvoiceEmailingLogPath, "");
			}
			set {
				SetText(SECTION_General, KEY_InvoiceEmailingLogPath, value);
			}
		}

		/// <summary>
		/// If true, will create log file for errors/exceptions occurring during MAF save
		/// </summary>
		public bool ExtendedLoggingForMaf {
			// Passes false as default. Nothing is cached in this class, so each use of the
			// property goes back through GetBoolean.
			get {
				return GetBoolean(SECTION_General, KEY_ExtendedLoggingForMaf, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_ExtendedLoggingForMaf, value);
			}
		}

		/// <summary>
		/// Log path read through GetText. This class does not tie it to ExtendedLoggingForMaf, so
		/// setting one leaves the other unchanged.
		/// </summary>
		public string MafExtendedLogPath {
			get {
				return GetText(SECTION_General, KEY_MafExtendedLogPath, "");
			}
			set {
				SetText(SECTION_General, KEY_MafExtendedLogPath, value);
			}
		}


		/// <summary>
		/// The node print user name, password and API key are read and written through
		/// GetValue/SetValue unchanged; no encoding or encryption is applied in this class.
		/// </summary>
		public string NodePrintUriUserName {
			get {
				return GetValue(SECTION_General, KEY_NodePrintUriUserName, "");
			}
			set {
				SetValue(SECTION_General, KEY_NodePrintUriUserName, value);
			}
		}

		public string NodePrintUriPassword {
			get {
				return GetValue(SECTION_General, KEY_NodePrintUriPassword, "");
			}
			set {
				SetValue(SECTION_General, KEY_NodePrintUriPassword, value);
			}
		}

		/// <summary>
		/// Connection text read through GetText with an empty default, and stored exactly as the
		/// setter receives it.
		/// </summary>
		public string CloudStorageConnectionString {
			get {
				return GetText(SECTION_General, KEY_CloudStorageConnectionString, "");
			}
			set {
				SetText(SECTION_General, KEY_CloudStorageConnectionString, value);
			}
		}

		public string NodePrintApiKey {
			get {
				return GetValue(SECTION_General, KEY_NodePrintApiKey, "");
			}
			set {
				SetValue(SECTION_General, KEY_NodePrintApiKey, value);
			}
		}

		/// <summary>
		/// Flag with a false default. It only stores the choice; this class reads no packrun date.
		/// </summary>
		public bool InvoiceDateFromPackrunStartDate {
			get {
				return GetBoolean(SECTION_General, KEY_InvoiceDateFromPackrunStartDate, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_InvoiceDateFromPackrunStartDate, value);
			}
		}

		/// <summary>
		/// Turns off warning when selecting dispatch for finalisation
		/// </summary>
		public bool NoWarningOnDispatchFinalisation {
			get {
				return GetBoolean(SECTION_General, KEY_NoWarningOnDispatchFinalisation, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_NoWarningOnDispatchFinalisation, value);
			}
		}

		public bool EnablePaymentInvoiceEmailing {
			get {
				return GetBoolean(SECTION_General, KEY_EnablePaymentInvoiceEmailing, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_EnablePaymentInvoiceEmailing, value);
			}
		}

		/// <summary>
		/// One of the three flags here that pass true as default, so a reader gets true where the
		/// other flags would give false.
		/// </summary>
		public bool UsePackCaching {
			get {
				return GetBoolean(SECTION_General, KEY_UsePackCaching, true);
			}
			set {
				SetBoolean(SECTION_General, KEY_UsePackCaching, value);
			}
		}

		public string PaymentInvoiceAddressText {
			get {
				return GetValue(SECTION_General, KEY_PaymentInvoiceAddressText, "");
			}
			set {
				SetValue(SECTION_General, KEY_PaymentInvoiceAddressText, value);
			}
		}

		public bool UseAlternativePaymentInvoice {
			get {
				return GetBoolean(SECTION_General, KEY_UseAlternativePaymentInvoice, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UseAlternativePaymentInvoice, value);
			}
		}

		public bool ShowHandlingUnitsOnDoc {
			get {
				return GetBoolean(SECTION_General, KEY_ShowHandlingUnitsOnDoc, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_ShowHandlingUnitsOnDoc, value);
			}
		}

		public bool IncludePackrunsOnDoc {
			get {
				return GetBoolean(SECTION_General, KEY_IncludePackrunsOnDoc, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_IncludePackrunsOnDoc, value);
			}
		}

		public bool IncludeNetKgsOnDoc {
			get {
				return GetBoolean(SECTION_General, KEY_IncludeNetKgsOnDoc, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_IncludeNetKgsOnDoc, value);
			}
		}
		
		public bool UsePridaRoDocuments {
			get {
				return GetBoolean(SECTION_General, KEY_UsePridaRoDocuments, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UsePridaRoDocuments, value);
			}
		}

		public bool EnableLevies {
			get {
				return GetBoolean(SECTION_General, KEY_EnableLevies, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_EnableLevies, value);
			}
		}

		/// <summary>
		/// Integer id with 0 as default. As with the other id settings here, 0 is just the value
		/// passed, and this class does not look the id up.
		/// </summary>
		public int UnknownPickerId {
			get {
				return GetInteger(SECTION_General, KEY_UnknownPickerId, 0);
			}
			set {
				SetInteger(SECTION_General, KEY_UnknownPickerId, value);
			}
		}

		/// <summary>
		/// Location text passed through GetValue/SetValue with an empty default.
		/// </summary>
		public string PickerImportFileLocation {
			get {
				return GetValue(SECTION_General, KEY_PickerImportFileLocation, "");
			}
			set {
				SetValue(SECTION_General, KEY_PickerImportFileLocation, value);
			}
		}

		//Image stored in Torvovia.Core
		public Image DocReportLogo {
			// Uses a literal section name with null as the default argument, so callers should
			// allow for a null Image.
			get {
				return GetImage("Torvovia.Core", KEY_DocReportLogo, null);
			}
			set {
				SetImage("Torvovia.Core", KEY_DocReportLogo, value);
			}
		}

		public bool UseSelriVelDocuments {
			get {
				return GetBoolean(SECTION_General, KEY_UseSelriVelDocuments, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UseSelriVelDocuments, value);
			}
		}

		/// <summary>
		/// The property and key names differ in spelling: KEY_SaleAccountingDescription and
		/// KEY_SaleAccountingCode back these two properties. Keep this in mind when searching for
		/// where a key is used.
		/// </summary>
		public string SalesAccountingDescription {
			get {
				return GetValue(SECTION_General, KEY_SaleAccountingDescription, "");
			}
			set {
				SetValue(SECTION_General, KEY_SaleAccountingDescription, value);
			}
		}

		public string SalesAccountingCode {
			get {
				return GetValue(SECTION_General, KEY_SaleAccountingCode, "");
			}
			set {
				SetValue(SECTION_General, KEY_SaleAccountingCode, value);
			}
		}

		/// <summary>
		/// Tax type text with an empty default, stored next to the two sales accounting values
		/// above.
		/// </summary>
		public string SalesAccountTaxType {
			get {
				return GetValue(SECTION_General, KEY_SalesAccountTaxType, "");
			}
			set {
				SetValue(SECTION_General, KEY_SalesAccountTaxType, value);
			}
		}

		public bool EnableOverpack {
			get {
				return GetBoolean(SECTION_General, KEY_EnableOverpack, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_EnableOverpack, value);
			}
		}

		public bool FlexibleTruckLoading {
			get {
				return GetBoolean(SECTION_General, KEY_FlexibleTruckLoading, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_FlexibleTruckLoading, value);
			}
		}

		public string SampleTypeDescription {
			get {
				return GetValue(SECTION_General, KEY_SampleTypeDescription, "");
			}
			set {
				SetValue(SECTION_General, KEY_SampleTypeDescription, value);
			}
		}

		public bool IncludeRejectAnalysisWithPackoutReport {
			get {
				return GetBoolean(SECTION_General, KEY_IncludeRejectAnalysisWithPackoutReport, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_IncludeRejectAnalysisWithPackoutReport, value);
			}
		}

		/// <summary>
		/// Season number with 0 as default, read and written with GetInteger/SetInteger.
		/// </summary>
		public int QualityManagerSeason {
			get {
				return GetInteger(SECTION_General, KEY_QualityManagerSeason, 0);
			}
			set {
				SetInteger(SECTION_General, KEY_QualityManagerSeason, value);
			}
		}

		/// <summary>
		/// Connection text read via GetText. EnableQualityManager and QualityManagerSeason are
		/// separate keys, and this class does not check them together.
		/// </summary>
		public string QualityManagerConnectionString {
			get {
				return GetText(SECTION_General, KEY_QualityManagerConnectionString, "");
			}
			set {
				SetText(SECTION_General, KEY_QualityManagerConnectionString, value);
			}
		}

		public bool EnableQualityManager {
			get {
				return GetBoolean(SECTION_General, KEY_EnableQualityManager, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_EnableQualityManager, value);
			}
		}

		/// <summary>
		/// Quantity with 0 as default, read and written as an integer.
		/// </summary>
		public int OfflineUnitQuantity {
			get {
				return GetInteger(SECTION_General, KEY_OfflineUnitQuantity, 0);
			}
			set {
				SetInteger(SECTION_General, KEY_OfflineUnitQuantity, value);
			}
		}

		/// <summary>
		/// Comment text through GetValue/SetValue with an empty default.
		/// </summary>
		public string WasteComment {
			get {
				return GetValue(SECTION_General, KEY_WasteComment, "");
			}
			set {
				SetValue(SECTION_General, KEY_WasteComment, value);
			}
		}

		/// <summary>
		/// Disclaimer text through GetText/SetText. The getter and setter use the same pair, unlike
		/// the settings that mix GetValue with SetInteger.
		/// </summary>
		public string PackoutDisclaimer {
			get {
				return GetText(SECTION_General, KEY_PackoutDisclaimer, "");
			}
			set {
				SetText(SECTION_General, KEY_PackoutDisclaimer, value);
			}
		}

		/// <summary>
		/// Unlike DocReportLogo, this image sits under SECTION_General, with null as its default
		/// argument.
		/// </summary>
		public Image ReportSignature {
			get {
				return GetImage(SECTION_General, KEY_ReportSignature, null);
			}
			set {
				SetImage(SECTION_General, KEY_ReportSignature, value);
			}
		}

		public bool ValidateHarvestDateOnPackrun {
			get {
				return GetBoolean(SECTION_General, KEY_ValidateHarvestDateOnPackrun, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_ValidateHarvestDateOnPackrun, value);
			}
		}

		/// <summary>
		/// Same comma-separated id list format and parse as ALRATRAProduceIds, under its own key.
		/// </summary>
		public List<object> DefaultPackrunChargeTypeIds {
			get {
				List<object> Ids = new List<object>();

				try {
					string ChargeIds = GetValue(SECTION_General, KEY_DefaultPackrunChargeTypeIds, "");
					// A stored "2,5,7" gives [2, 5, 7]. An empty stored value fails the integer
					// conversion, and the catch leaves the list empty.
					Ids.AddRange(ChargeIds.Split(',').Select(id => Conversions.ToInteger(id)).Cast<object>());
				} catch (Exception ex) {
				}

				return Ids;
			}
			set {
				// Joins the items' text with commas, which is the format the getter splits on.
				string strUpdateIDs = string.Join(",", value.ToArray());
				SetValue(SECTION_General, KEY_DefaultPackrunChargeTypeIds, strUpdateIDs);
			}
		}

		/// <summary>
		/// Flag stored apart from DefaultPackrunChargeTypeIds; the id list is read whether or not
		/// this is true.
		/// </summary>
		public bool EnableMultipleChargeTypesPerPackrun {
			get {
				return GetBoolean(SECTION_General, KEY_EnableMultipleChargeTypesPerPackrun, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_EnableMultipleChargeTypesPerPackrun, value);
			}
		}

		/// <summary>
		/// Format id with 0 as default, via GetInteger/SetInteger.
		/// </summary>
		public int PortalInventoryFormatId {
			get {
				return GetInteger(SECTION_General, KEY_PortalInventoryFormatId, 0);
			}
			set {
				SetInteger(SECTION_General, KEY_PortalInventoryFormatId, value);
			}
		}

		public bool EnableOrderlineDespatching {
			get {
				return GetBoolean(SECTION_General, KEY_EnableOrderlineDespatching, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_EnableOrderlineDespatching, value);
			}
		}

		public bool EnableCommentsOnOrderLines {
			get {
				return GetBoolean(SECTION_General, KEY_EnableCommentsOnOrderLines, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_EnableCommentsOnOrderLines, value);
			}
		}

		public bool UseCurrentStatusAsActiveForQmPackruns {
			get {
				return GetBoolean(SECTION_General, KEY_UseCurrentStatusAsActiveForQmPackruns, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UseCurrentStatusAsActiveForQmPackruns, value);
			}
		}

		/// <summary>
		/// Operator phone and the address below are separate free-text keys, each with an empty
		/// default.
		/// </summary>
		public string DocOperatorPhone {
			get {
				return GetValue(SECTION_General, KEY_DocOperatorPhone, "");
			}
			set {
				SetValue(SECTION_General, KEY_DocOperatorPhone, value);
			}
		}

		public string DocOperatorAddress {
			get {
				return GetValue(SECTION_General, KEY_DocOperatorAddress, "");
			}
			set {
				SetValue(SECTION_General, KEY_DocOperatorAddress, value);
			}
		}

		/// <summary>
		/// Packhouse code text with an empty default, stored as given.
		/// </summary>
		public string SmartFreshPackhouseCode {
			get {
				return GetValue(SECTION_General, KEY_SmartFreshPackhouseCode, "");
			}
			set {
				SetValue(SECTION_General, KEY_SmartFreshPackhouseCode, value);
			}
		}

		public bool KeepHarvestDateWhenCopyingPackruns {
			get {
				return GetBoolean(SECTION_General, KEY_KeepHarvestDateWhenCopyingPackruns, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_KeepHarvestDateWhenCopyingPackruns, value);
			}
		}

		public bool AutoCalculateWaste {
			get {
				return GetBoolean(SECTION_General, KEY_AutoCalculateWaste, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_AutoCalculateWaste, value);
			}
		}

		/// <summary>
		/// Code length with 3 as default argument, stored as an integer.
		/// </summary>
		public int PickerPayrollCodeLength {
			get {
				return GetInteger(SECTION_General, KEY_PickerPayrollCodeLength, 3);
			}
			set {
				SetInteger(SECTION_General, KEY_PickerPayrollCodeLength, value);
			}
		}

		public bool UseAlternatePalletNumbers {
			get {
				return GetBoolean(SECTION_General, KEY_UseAlternatePalletNumbers, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UseAlternatePalletNumbers, value);
			}
		}

		public bool UsePalletIndicators {
			get {
				return GetBoolean(SECTION_General, KEY_UsePalletIndicators, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UsePalletIndicators, value);
			}
		}

		public bool PricedByDefault {
			get {
				return GetBoolean(SECTION_General, KEY_PricedByDefault, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_PricedByDefault, value);
			}
		}

		public bool LockLoadingCompleteDespatchesOnTablet {
			get {
				return GetBoolean(SECTION_General, KEY_LockLoadingCompleteDespatchesOnTablet, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_LockLoadingCompleteDespatchesOnTablet, value);
			}
		}

		public bool WarnWhenRepalletisingOnTablet {
			get {
				return GetBoolean(SECTION_General, KEY_WarnWhenRepalletisingOnTablet, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_WarnWhenRepalletisingOnTablet, value);
			}
		}

		public bool EnableDespatchingFromSameOrder {
			get {
				return GetBoolean(SECTION_General, KEY_EnableDespatchingFromSameOrder, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_EnableDespatchingFromSameOrder, value);
			}
		}

		/// <summary>
		/// Read as text with "1" as default and converted by Conversions.ToInteger, but written
		/// with SetInteger. A stored value that is not numeric text makes this getter throw
		/// InvalidCastException instead of returning the default.
		/// </summary>
		public int DespatchExportRuleId {
			get {
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_DespatchExportRuleId, (1).ToString()));
			}
			set {
				SetInteger(SECTION_General, KEY_DespatchExportRuleId, value);
			}
		}

		public bool PreventPalletOverFilling {
			get {
				return GetBoolean(SECTION_General, KEY_PreventPalletOverFilling, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_PreventPalletOverFilling, value);
			}
		}

		/// <summary>
		/// Passes true as default; one of the three flags here that do.
		/// </summary>
		public bool SyncGrowerEmailAddresses {
			get {
				return GetBoolean(SECTION_General, KEY_SyncGrowerEmailAddresses, true);
			}
			set {
				SetBoolean(SECTION_General, KEY_SyncGrowerEmailAddresses, value);
			}
		}

		/// <summary>
		/// E-mail text kept as given; this class does not check its format.
		/// </summary>
		public string WebPortalOrdersEmail {
			get {
				return GetValue(SECTION_General, KEY_WebPortalOrdersEmail, "");
			}
			set {
				SetValue(SECTION_General, KEY_WebPortalOrdersEmail, value);
			}
		}

		public bool EnableInwardsReceiptEdit {
			get {
				return GetBoolean(SECTION_General, KEY_EnableInwardsReceiptEdit, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_EnableInwardsReceiptEdit, value);
			}
		}

		/// <summary>
		/// Same read-as-text style as DespatchExportRuleId, with "5" as default.
		/// </summary>
		public int BinFillingModeId {
			get {
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_BinFillingModeId, (5).ToString()));
			}
			set {
				SetInteger(SECTION_General, KEY_BinFillingModeId, value);
			}
		}

		public bool SetTippedQuantity {
			get {
				return GetBoolean(SECTION_General, KEY_SetTippedQuantity, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_SetTippedQuantity, value);
			}
		}

		/// <summary>
		/// Connection text with string.Empty as default. UseAlternateConnectionForScanTipping is a
		/// separate flag, and this class does not check the two together.
		/// </summary>
		public string AlternateScanTippingConnection {
			get {
				return GetText(SECTION_General, KEY_AlternateScanTippingConnection, string.Empty);
			}
			set {
				SetText(SECTION_General, KEY_AlternateScanTippingConnection, value);
			}
		}

		public bool UseAlternateConnectionForScanTipping {
			get {
				return GetBoolean(SECTION_General, KEY_UseAlternateConnectionForScanTipping, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UseAlternateConnectionForScanTipping, value);
			}
		}

		public bool AllowManualQcLotMarketAdjustment {
			get {
				return GetBoolean(SECTION_General, KEY_AllowManualQcLotMarketAdjustment, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_AllowManualQcLotMarketAdjustment, value);
			}
		}

		public bool UseExportFieldsOnOrder {
			get {
				return GetBoolean(SECTION_General, KEY_UseExportFieldsOnOrder, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UseExportFieldsOnOrder, value);
			}
		}

		public bool UseEvtaLiaDocuments {
			get {
				return GetBoolean(SECTION_General, KEY_UseEvtaLiaDocuments, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UseEvtaLiaDocuments, value);
			}
		}

		/// <summary>
		/// The only property here under SECTION_Organisation. The rest use SECTION_General, apart
		/// from the literal section of DocReportLogo.
		/// </summary>
		public string OrganisationCode {
			get {
				return GetValue(SECTION_Organisation, KEY_OrganisationCode, "");
			}
			set {
				SetValue(SECTION_Organisation, KEY_OrganisationCode, value);
			}
		}

		/// <summary>
		/// Text read and converted to int with "1" as default, and written through SetInteger.
		/// </summary>
		public int PackrunProcessingTypeId {
			get {
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_PackrunProcessingTypeId, (1).ToString()));
			}
			set {
				SetInteger(SECTION_General, KEY_PackrunProcessingTypeId, value);
			}
		}

		/// <summary>
		/// Flag under its own key; the scan tipping connection settings above are read regardless
		/// of it.
		/// </summary>
		public bool EnableScanTipping {
			get {
				return GetBoolean(SECTION_General, KEY_EnableScanTipping, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_EnableScanTipping, value);
			}
		}

		public bool UseLabelProductTextForMasterDataSync {
			get {
				return GetBoolean(SECTION_General, KEY_UseLabelProductTextForMasterDataSync, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UseLabelProductTextForMasterDataSync, value);
			}
		}

		/// <summary>
		/// Service type id read as text with "0" as default and converted.
		/// DefaultProcessingServiceTypeId below follows the same pattern under its own key.
		/// </summary>
		public int DefaultPackagingServiceTypeId {
			get {
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultPackagingServiceTypeId, (0).ToString()));
			}
			set {
				SetInteger(SECTION_General, KEY_DefaultPackagingServiceTypeId, value);
			}
		}

		public int DefaultProcessingServiceTypeId {
			get {
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultProcessingServiceTypeId, (0).ToString()));
			}
			set {
				SetInteger(SECTION_General, KEY_DefaultProcessingServiceTypeId, value);
			}
		}

		/// <summary>
		/// Length with "9" as default, read as text and converted. PackingCodeLength below does the
		/// same with "2".
		/// </summary>
		public int PalletNumberLength {
			get {
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_PalletNumberLength, (9).ToString()));
			}
			set {
				SetInteger(SECTION_General, KEY_PalletNumberLength, value);
			}
		}

		public int PackingCodeLength {
			get {
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_PackingCodeLength, (2).ToString()));
			}
			set {
				SetInteger(SECTION_General, KEY_PackingCodeLength, value);
			}
		}

		/// <summary>
		/// Folder text. EnableDefaultExportFolder is a separate flag, so a folder can be stored
		/// while that flag is false.
		/// </summary>
		public string DefaultExportFolder {
			get {
				return GetValue(SECTION_General, KEY_DefaultExportFolder, "");
			}
			set {
				SetValue(SECTION_General, KEY_DefaultExportFolder, value);
			}
		}

		public bool EnableDefaultExportFolder {
			get {
				return GetBoolean(SECTION_General, KEY_EnableDefaultExportFolder, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_EnableDefaultExportFolder, value);
			}
		}

		/// <summary>
		/// Location id read as text with "0" as default and converted to int.
		/// </summary>
		public int DefaultImportLocationId {
			get {
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultImportLocationId, (0).ToString()));
			}
			set {
				SetInteger(SECTION_General, KEY_DefaultImportLocationId, value);
			}
		}

		public bool ShowPalletLocationErrors {
			get {
				return GetBoolean(SECTION_General, KEY_ShowPalletLocationErrors, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_ShowPalletLocationErrors, value);
			}
		}

		public bool ShowLastXPackruns {
			get {
				return GetBoolean(SECTION_General, KEY_ShowLastXPackruns, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_ShowLastXPackruns, value);
			}
		}

		public bool UseTempPallets {
			get {
				return GetBoolean(SECTION_General, KEY_UseTempPallets, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UseTempPallets, value);
			}
		}

		public bool SetPackrunNumberManually {
			get {
				return GetBoolean(SECTION_General, KEY_SetPackrunManually, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_SetPackrunManually, value);
			}
		}

		public bool ShowHarvestDateOnPackrun {
			get {
				return GetBoolean(SECTION_General, KEY_ShowHarvestDateOnPackrun, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_ShowHarvestDateOnPackrun, value);
			}
		}

		public bool ShowOriginalPallets {
			get {
				return GetBoolean(SECTION_General, KEY_ShowOriginalPallets, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_ShowOriginalPallets, value);
			}
		}

		/// <summary>
		/// Has its own key, independent of ShowOriginalPallets; as far as this class goes, both can
		/// be true at once.
		/// </summary>
		public bool ShowOriginalPalletsV2 {
			get {
				return GetBoolean(SECTION_General, KEY_ShowOriginalPalletsV2, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_ShowOriginalPalletsV2, value);
			}
		}

		public bool AllowPackagingOnlyTransfers {
			get {
				return GetBoolean(SECTION_General, KEY_AllowPackagingOnlyTransfers, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_AllowPackagingOnlyTransfers, value);
			}
		}

		public bool AllowPartPalletDespatch {
			get {
				return GetBoolean(SECTION_General, KEY_AllowPartPalletDespatch, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_AllowPartPalletDespatch, value);
			}
		}

		public bool UsePickRate {
			get {
				return GetBoolean(SECTION_General, KEY_UsePickRate, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UsePickRate, value);
			}
		}

		/// <summary>
		/// Pick rate id with "0" as default, read as text and converted. UsePickRate is a separate
		/// flag.
		/// </summary>
		public int DefaultPickRateId {
			get {
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultPickRateId, (0).ToString()));
			}
			set {
				SetInteger(SECTION_General, KEY_DefaultPickRateId, value);
			}
		}

		public bool EnableFieldPackQuality {
			get {
				return GetBoolean(SECTION_General, KEY_EnableFieldPackQuality, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_EnableFieldPackQuality, value);
			}
		}

		public bool EnableStockReconciliation {
			get {
				return GetBoolean(SECTION_General, KEY_EnableStockReconciliation, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_EnableStockReconciliation, value);
			}
		}

		/// <summary>
		/// Same pattern as DefaultPickRateId, for the field pack quality id.
		/// </summary>
		public int DefaultFieldPackQualityId {
			get {
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultFieldPackQualityId, (0).ToString()));
			}
			set {
				SetInteger(SECTION_General, KEY_DefaultFieldPackQualityId, value);
			}
		}

		/// <summary>
		/// Passes true as default, like UsePackCaching and SyncGrowerEmailAddresses.
		/// </summary>
		public bool UseQueryHintsForPalletReport {
			get {
				return GetBoolean(SECTION_General, KEY_UseQueryHintsForPalletReport, true);
			}
			set {
				SetBoolean(SECTION_General, KEY_UseQueryHintsForPalletReport, value);
			}
		}

		#region "ALRATRA Registry Values"

		/// <summary>
		/// The user name and password are plain text through GetValue/SetValue, with nothing
		/// applied to them in this class.
		/// </summary>
		public string AlratraUserName {
			get {
				return GetValue(SECTION_General, KEY_AlratraUserName, "");
			}
			set {
				SetValue(SECTION_General, KEY_AlratraUserName, value);
			}
		}

		public string AlratraPassword {
			get {
				return GetValue(SECTION_General, KEY_AlratraPassword, "");
			}
			set {
				SetValue(SECTION_General, KEY_AlratraPassword, value);
			}
		}

		/// <summary>
		/// Default is -1. This is the only integer here whose setter writes value.ToString()
		/// through SetValue, which is the text the getter's Conversions.ToInteger parses back, so
		/// -1 round-trips as "-1".
		/// </summary>
		public int AlratraSeasonId {
			get {
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_AlratraSeasonId, (-1).ToString()));
			}
			set {
				SetValue(SECTION_General, KEY_AlratraSeasonId, value.ToString());
			}
		}

		/// <summary>
		/// Service address text with an empty default; nothing here validates it as a URI.
		/// </summary>
		public string AlratraWebserviceUrl {
			get {
				return GetValue(SECTION_General, KEY_AlratraWebserviceUrl, "");
			}
			set {
				SetValue(SECTION_General, KEY_AlratraWebserviceUrl, value);
			}
		}

		public string AlratraArchiveFolder {
			get {
				return GetValue(SECTION_General, KEY_AlratraArchiveFolder, "");
			}
			set {
				SetValue(SECTION_General, KEY_AlratraArchiveFolder, value);
			}
		}

		/// <summary>
		/// Packer id read as text with "0" as default and converted, and written with SetInteger.
		/// </summary>
		public int AlratraExportPackerId {
			get {
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_AlratraExportPackerId, 0.ToString()));
			}
			set {
				SetInteger(SECTION_General, KEY_AlratraExportPackerId, value);
			}
		}

		/// <summary>
		/// Flag under its own key; no getter in this region checks it before returning its value.
		/// </summary>
		public bool UseAlratraFunctionality {
			get {
				return GetBoolean(SECTION_General, KEY_UseAlratraFunctionality, false);
			}
			set {
				SetBoolean(SECTION_General, KEY_UseAlratraFunctionality, value);
			}
		}
		#endregion
	}
}
