/*
 * Exposes despatch, invoicing, packrun, numbering and pallet, bin and label print settings as
 * typed properties. Every property here reads and writes one key under SECTION_General through
 * helpers inherited from BaseAppRegistryWrapper. Boolean ones use either GetBoolean/SetBoolean or
 * GetValue/SetValue with Conversions.ToBoolean, and integer ones use GetValue/SetValue with
 * Conversions.ToInteger, so values are persisted as text. No value is cached in fields: every get
 * goes back to the store and every set writes straight away. Properties are independent of one
 * another and can be used in any order.
 */
using Microsoft.VisualBasic.CompilerServices;
using Torvovia.Core.RegistryWrappers;

namespace DorleZa.RegistryWrappers
{
	/// <summary>
	/// Application regisry wrapper class for reading and writing to the registry related to this application
	/// </summary>
	public partial class AppRegistryWraper : BaseAppRegistryWrapper
	{
		#region Properties
		/// <summary>
		/// The key is KEY_EnableMgEdiExport, not a name matching the property, so look up the
		/// constant when tracing where this flag is stored; false is the default argument given to
		/// GetBoolean.
		/// </summary>
		public bool EnableCustomerEdiExport
		{
			get
			{
				return GetBoolean(SECTION_General, KEY_EnableMgEdiExport, false);
			}
			set
			{
				SetBoolean(SECTION_General, KEY_EnableMgEdiExport, value);
			}
		}

		/// <summary>
		/// Uses the GetBoolean/SetBoolean pair, so no string conversion is done in this class;
		/// false is passed as the default.
		/// </summary>
		public bool ShowKGRateForPackaging
		{
			get
			{
				return GetBoolean(SECTION_General, KEY_ShowKGRateForPackaging, false);
			}
			set
			{
				SetBoolean(SECTION_General, KEY_ShowKGRateForPackaging, value);
			}
		}

		/// <summary>
		/// Backed by KEY_UseVarietyMatching even though the property carries a V2 suffix; changing
		/// either the property name or the constant changes which stored flag callers see.
		/// </summary>
		public bool EnableOrderVarietyMatchingV2
		{
			get
			{
				return GetBoolean(SECTION_General, KEY_UseVarietyMatching, false);
			}
			set
			{
				SetBoolean(SECTION_General, KEY_UseVarietyMatching, value);
			}
		}

		/// <summary>
		/// Unlike most flags in this part, true is passed as the default, so this setting starts on
		/// unless a value has been stored for it.
		/// </summary>
		public bool CompleteRunOnDeactivation
		{
			get
			{
				return GetBoolean(SECTION_General, Key_CompleteRunOnDeactivation, true);
			}
			set
			{
				SetBoolean(SECTION_General, Key_CompleteRunOnDeactivation, value);
			}
		}
		/// <summary>
		/// Also given true as the default, so batch and bin detail start shown on the packrun list.
		/// </summary>
		public bool ShowBatchBinDetailOnPackrunList
		{
			get
			{
				return GetBoolean(SECTION_General, Key_ShowBatchBinDetailOnPackrunList, true);
			}
			set
			{
				SetBoolean(SECTION_General, Key_ShowBatchBinDetailOnPackrunList, value);
			}
		}

		/// <summary>
		/// GetValue works on text, so the default 3 is passed as "3" and Conversions.ToInteger
		/// turns the result back into an int; a stored "7" reads back as 7, and stored text that is
		/// not numeric makes the getter throw InvalidCastException.
		/// </summary>
		public int DaysAheadToShowOnTablet
		{
			get
			{
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_DaysAheadToShowOnTablet, 3.ToString()));
			}
			set
			{
				// Writes the int's decimal text, for example 10 as "10", which the getter above
				// can parse back.
				SetValue(SECTION_General, KEY_DaysAheadToShowOnTablet, value.ToString());
			}
		}

		public int OlderThanDaysDefault
		{
			get
			{
				// Default "5" follows the same text-then-ToInteger route as
				// DaysAheadToShowOnTablet, including the exception on non-numeric stored text.
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_OlderThanDaysDefault, 5.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_OlderThanDaysDefault, value.ToString());
			}
		}

		/// <summary>
		/// Plain boolean flag through GetBoolean/SetBoolean with false as the default.
		/// </summary>
		public bool EnableMultipleGradersPerPackrun
		{
			get
			{
				return GetBoolean(SECTION_General, KEY_EnableMultipleGradersPerPackrun, false);
			}

			set
			{
				SetBoolean(SECTION_General, KEY_EnableMultipleGradersPerPackrun, value);
			}
		}

		public bool ShowInwardsReceiptOnBatchPackrun
		{
			get
			{
				return GetBoolean(SECTION_General, KEY_ShowInwardsReceiptOnBatchPackrun, false);
			}

			set
			{
				SetBoolean(SECTION_General, KEY_ShowInwardsReceiptOnBatchPackrun, value);
			}
		}

		/// <summary>
		/// The this. qualifier makes no difference here; these are the same inherited
		/// GetBoolean/SetBoolean calls used by the other flags.
		/// </summary>
		public bool EnableEvdaNiaBinTip
		{
			get
			{
				return this.GetBoolean(SECTION_General, KEY_EnableEvdaNiaBinTip, false);
			}
			set
			{
				this.SetBoolean(SECTION_General, KEY_EnableEvdaNiaBinTip, value);
			}
		}

		/// <summary>
		/// Text is returned and written unchanged with no conversion; an empty string is passed as
		/// the default.
		/// </summary>
		public string DocOperator
		{
			get
			{
				return this.GetValue(SECTION_General, KEY_DocOperator, "");
			}

			set
			{
				this.SetValue(SECTION_General, KEY_DocOperator, value);
			}
		}

		public int AvgBinForPackPeriod
		{
			get
			{
				// Default "0" is parsed by Conversions.ToInteger, so the getter yields 0 when that
				// default is used.
				return Conversions.ToInteger(this.GetValue(SECTION_General, KEY_AvgBinForPackPeriod, 0.ToString()));
			}
			set
			{
				this.SetValue(SECTION_General, KEY_AvgBinForPackPeriod, value.ToString());
			}
		}

		/// <summary>
		/// This property uses the GetText/SetText pair instead of GetValue/SetValue; keep getter
		/// and setter on the same pair for a key so reads see what writes stored.
		/// </summary>
		public string DocExportPackhouse
		{
			get
			{
				return this.GetText(SECTION_General, KEY_DocExportPackhouse, "");
			}

			set
			{
				this.SetText(SECTION_General, KEY_DocExportPackhouse, value);
			}
		}

		public string DocAdditionalDeclaration
		{
			get
			{
				// Same GetText/SetText pairing as DocExportPackhouse, with an empty string as the
				// default.
				return this.GetText(SECTION_General, KEY_DocAdditionalDeclaration, "");
			}

			set
			{
				this.SetText(SECTION_General, KEY_DocAdditionalDeclaration, value);
			}
		}

		public string EmptyBinReportFooterText
		{
			get
			{
				// Footer text goes through GetText/SetText as well, so it should stay on that pair
				// when edited.
				return GetText(SECTION_General, KEY_EmptyBinReportFooterText, "");
			}

			set
			{
				SetText(SECTION_General, KEY_EmptyBinReportFooterText, value);
			}
		}

		public bool PrintPalletsInOrderDespatched
		{
			get
			{
				// The getter parses text with Conversions.ToBoolean, so the "0" default reads as
				// false.
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_PrintPalletsInOrderDespatched, 0.ToString()));
			}
			set
			{
				SetBoolean(SECTION_General, KEY_PrintPalletsInOrderDespatched, value);
			}
		}

		public bool ShowWaterMarkOnSupplierInvoice
		{
			// The setter stores bool.ToString(), which is "True" or "False", while the default is
			// the numeric "0"; Conversions.ToBoolean accepts both forms ("0" and "False" give
			// false, "True" or any nonzero number gives true), so either stored form reads back
			// correctly.
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_ShowWaterMarkOnSupplierInvoice, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_ShowWaterMarkOnSupplierInvoice, value.ToString()); }
		}

		public bool ShowInwardsProductOnSupplierInvoice
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_ShowInwardsProductOnSupplierInvoice, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_ShowInwardsProductOnSupplierInvoice, value.ToString()); }
		}

		public string SupplierPaymentDOCName
		{
			// The default is non-empty display text, so an unset value still yields a usable
			// document name.
			get { return GetValue(SECTION_General, KEY_SupplierPaymentDocName, "Supplier Payment Invoice"); }
			set { SetValue(SECTION_General, KEY_SupplierPaymentDocName, value); }
		}

		public bool ShowGSTONSupplierInvoice
		{
			// The key constant names a GST number while the property reads as a GST flag; both
			// refer to the same stored boolean.
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_ShowGSTNumberOnSupplierInvoice, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_ShowGSTNumberOnSupplierInvoice, value.ToString()); }
		}

		public bool ApplyGstToEntireInvoice
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_ApplyGstToEntireInvoice, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_ApplyGstToEntireInvoice, value.ToString()); }
		}

		public bool UsePackrunDateAsInvoiceDate
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UsePackrunDateAsInvoiceDate, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_UsePackrunDateAsInvoiceDate, value.ToString()); }
		}

		/// <summary>
		/// This key constant uses the Key_ prefix rather than KEY_; both spellings occur in this
		/// class, so copy the constant exactly when adding a sibling.
		/// </summary>
		public bool LockOrdersOnComplete
		{
			get
			{
				return Conversions.ToBoolean(GetValue(SECTION_General, Key_LockOrdersOnComplete, 0.ToString()));
			}
			set
			{
				SetValue(SECTION_General, Key_LockOrdersOnComplete, value.ToString());
			}
		}

		public bool AutoFilterOrderDispatchListOnOrderDate
		{
			get
			{
				return Conversions.ToBoolean(GetValue(SECTION_General, Key_AutoFilterOrderDispatchListOnOrderDate, 0.ToString()));
			}
			set
			{
				SetValue(SECTION_General, Key_AutoFilterOrderDispatchListOnOrderDate, value.ToString());
			}
		}

		public bool UseInterimPackoutReport
		{
			get
			{
				return Conversions.ToBoolean(GetValue(SECTION_General, Key_UseInterimPackoutReport, 0.ToString()));
			}
			set
			{
				SetValue(SECTION_General, Key_UseInterimPackoutReport, value.ToString());
			}
		}

		public bool EnablePackLabelPrintingAtDispatch
		{
			get
			{
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_EnablePackLabelPrintingAtDispatch, 0.ToString()));
			}

			set
			{
				SetValue(SECTION_General, KEY_EnablePackLabelPrintingAtDispatch, value.ToString());
			}
		}

		public bool FruitTippedAndProductInOnPackrun
		{
			get
			{
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_FruitTippedAndProductInOnPackrun, 0.ToString()));
			}

			set
			{
				SetValue(SECTION_General, KEY_FruitTippedAndProductInOnPackrun, value.ToString());
			}
		}

		public bool HidePrinterWhenBatchLabelling
		{
			get
			{
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_HidePrinterWhenBatchLabelling, 0.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_HidePrinterWhenBatchLabelling, value.ToString());
			}
		}

		public bool AllowEndOfDayStocktake
		{
			get
			{
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_AllowEndOfDayStocktake, 0.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_AllowEndOfDayStocktake, value.ToString());
			}
		}

		public bool ValidatePackJobSetUpByProduce
		{
			get
			{
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_ValidatePackJobSetUpByProduce, 0.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_ValidatePackJobSetUpByProduce, value.ToString());
			}
		}

		public bool ShowModulesOnInwardReceiptList
		{
			get
			{
				// "1" is the default, so Conversions.ToBoolean makes this flag true until
				// something is stored for it.
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_ShowModulesOnInwardReceiptList, 1.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_ShowModulesOnInwardReceiptList, value.ToString());
			}
		}

		public bool OnlyAllowAdminToUnfinalise
		{
			get
			{
				// Also defaults to "1", so only admins may unfinalise until the setting is
				// changed.
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_OnlyAllowAdminToUnfinalise, 1.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_OnlyAllowAdminToUnfinalise, value.ToString());
			}
		}


		public bool HideHarvestDate
		{
			get
			{
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_HideHarvestDate, 0.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_HideHarvestDate, value.ToString());
			}
		}


		public bool EnableOrderProductMapping
		{
			get
			{
				// The key constant's name mentions UseOrderProductMapping rather than
				// EnableOrderProductMapping; the two names refer to the same stored value.
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_General_UseOrderProductMapping, 0.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_General_UseOrderProductMapping, value.ToString());
			}
		}

		public bool EnableCustomerGroupProductMatching
		{
			get
			{
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_General_EnableCustomerGroupProductMatching, 0.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_General_EnableCustomerGroupProductMatching, value.ToString());
			}
		}

		public bool EnableOrderSizeMatchingV2
		{
			get
			{
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_General_UseOrderSizeMatchingV2, 0.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_General_UseOrderSizeMatchingV2, value.ToString());
			}
		}

		public bool StrictDespatchValidation
		{
			get
			{
				// Defaults to "1", so strict validation is on from the start.
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_General_StrictDespatchValidation, 1.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_General_StrictDespatchValidation, value.ToString());
			}
		}

		public bool AutoCompleteOrders
		{
			get
			{
				// Defaults to "1", so orders auto-complete until this is switched off.
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_General_AutoCompleteOrders, 1.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_General_AutoCompleteOrders, value.ToString());
			}
		}

		public bool UseStandaloneDespatch
		{
			get
			{
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_General_UseStandaloneDespatch, 0.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_General_UseStandaloneDespatch, value.ToString());
			}
		}

		public bool AutomaticallyCreateFirstDespatchForOrder
		{
			get
			{
				// Another flag whose default is "1", and therefore true.
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_AutomaticallyCreateFirstDespatchForOrder, 1.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_AutomaticallyCreateFirstDespatchForOrder, value.ToString());
			}
		}

		public bool UseDespatchWarningDialog
		{
			get
			{
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UseDespatchWarningDialog, 0.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_UseDespatchWarningDialog, value.ToString());
			}
		}

		public string IPVNumberField
		{
			get
			{
				// The value is returned as raw text with no conversion, even though its default
				// "0" looks numeric; callers get the string "0", not an int.
				return GetValue(SECTION_General, KEY_IPVNumberField, 0.ToString());
			}
			set
			{
				SetValue(SECTION_General, KEY_IPVNumberField, value.ToString());
			}
		}

		public int DefaultCustomerGroup
		{
			get
			{
				// The key constant ends in Id; the stored integer text is parsed with
				// Conversions.ToInteger, and 0 is the default.
				return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultCustomerGroupId, 0.ToString()));
			}

			set
			{
				SetValue(SECTION_General, KEY_DefaultCustomerGroupId, value.ToString());
			}
		}

		public string HelpFilePath
		{
			get
			{
				return GetValue(SECTION_General, KEY_HelpFilePath, "");
			}
			set
			{
				SetValue(SECTION_General, KEY_HelpFilePath, value);
			}
		}

		public bool UseOrderProducts
		{
			get
			{
				// UseOrderProducts and UseOrderProductsV2 are stored under separate keys, and
				// nothing in these properties keeps them exclusive of each other.
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UseOrderProducts, 0.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_UseOrderProducts, value.ToString());
			}
		}

		public bool UseOrderProductsV2
		{
			get
			{
				return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UseOrderProductsV2, 0.ToString()));
			}
			set
			{
				SetValue(SECTION_General, KEY_UseOrderProductsV2, value.ToString());
			}
		}

		public bool SelectPrinterByLabelType
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_SelectPrinterByLabelType, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_SelectPrinterByLabelType, value.ToString()); }
		}

		public bool AutoRefreshEmailList
		{
			// "1" is the default, so auto-refresh starts enabled.
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_AutoRefreshEmailList, 1.ToString())); }
			set { SetValue(SECTION_General, KEY_AutoRefreshEmailList, value.ToString()); }
		}


		public int GSTMode
		{
			// Any integer text stored here comes back as-is; the getter does no range check, and 1
			// is the default.
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_GSTMode, 1.ToString())); }
			set { SetValue(SECTION_General, KEY_GSTMode, value.ToString()); }
		}

		public int NextInvoiceExportBatchNo
		{
			// Reading does not advance the counter; it only moves when a caller writes a new value
			// through the setter, and it starts from 1.
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_NextInvoiceExportBatchNo, 1.ToString())); }
			set { SetValue(SECTION_General, KEY_NextInvoiceExportBatchNo, value.ToString()); }
		}

		public string InvoiceExportFolder
		{
			get { return GetValue(SECTION_General, KEY_InvoiceExportFolder, ""); }
			set { SetValue(SECTION_General, KEY_InvoiceExportFolder, value); }
		}

		public string PackrunInvoiceOutputFolder
		{
			get { return GetValue(SECTION_General, KEY_PackrunInvoiceOutputFolder, ""); }
			set { SetValue(SECTION_General, KEY_PackrunInvoiceOutputFolder, value); }
		}

		public int AccountingSystemId
		{
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_AccountingSystemId, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_AccountingSystemId, value.ToString()); }
		}

		public string FenlariaHandlingSheetExportFolder
		{
			get { return GetValue(SECTION_General, KEY_FenlariaHandlingSheetExportFolder, ""); }
			set { SetValue(SECTION_General, KEY_FenlariaHandlingSheetExportFolder, value); }
		}

		public bool EnableFenlariaHandlingSheetExport
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_EnableFenlariaHandlingSheetExport, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_EnableFenlariaHandlingSheetExport, value.ToString()); }
		}

		public bool AutoCloseReceiptProductSelection
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_AutoCloseReceiptProductSelection, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_AutoCloseReceiptProductSelection, value.ToString()); }
		}

		public int DOCTypeId
		{
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DOCTypeId, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_DOCTypeId, value.ToString()); }
		}

		public string Marketer
		{
			get { return GetValue(SECTION_General, KEY_Marketer, ""); }
			set { SetValue(SECTION_General, KEY_Marketer, value); }
		}

		public bool UseEmptyBins
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UseEmptyBins, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_UseEmptyBins, value.ToString()); }
		}

		public int PackoutReportFormatId
		{
			// Defaults to format 1 rather than 0, unlike most of the integer ids here.
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_PackoutReportFormatId, 1.ToString())); }
			set { SetValue(SECTION_General, KEY_PackoutReportFormatId, value.ToString()); }
		}

		public bool UsePackrunFinalisation
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UsePackrunFinalisation, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_UsePackrunFinalisation, value.ToString()); }
		}

		public bool AllowManualUnpalletisation
		{
			// "1" is the default, so manual unpalletisation is allowed until this is turned off.
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_AllowManualUnpalletisation, 1.ToString())); }
			set { SetValue(SECTION_General, KEY_AllowManualUnpalletisation, value.ToString()); }
		}


		public int DispatchMode
		{
			// DispatchMode (an int), StandardDispatchMode and SingleDispatchMode are three
			// separate keys; no code here derives one from another.
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DispatchMode, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_DispatchMode, value.ToString()); }
		}

		public bool StandardDispatchMode
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_StandardDispatchMode, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_StandardDispatchMode, value.ToString()); }
		}

		public bool UseMarketRequirements
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UseMarketRequirements, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_UseMarketRequirements, value.ToString()); }
		}

		public bool CustomPlantingNumbers
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_CustomPlantingNumbers, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_CustomPlantingNumbers, value.ToString()); }
		}

		public bool UseHarvestEvents
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UseHarvestEvents, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_UseHarvestEvents, value.ToString()); }
		}

		public bool UseHarvestEventIdentifier
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UseHarvestEventIdentifier, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_UseHarvestEventIdentifier, value.ToString()); }
		}

		public bool ManuallySetHarvestEventIdentifier
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_ManuallySetHarvestEventIdentifier, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_ManuallySetHarvestEventIdentifier, value.ToString()); }
		}

		public int HarvestEventCodeCounter
		{
			// Here the default is written directly as the string "1000" instead of an int
			// converted with ToString.
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_HarvestEventCodeCounter, "1000")); }
			set
			{
				// The setter clamps negatives: setting -5 stores "0", while 12 is stored as "12".
				// The getter has no matching check, so it returns whatever integer text is already
				// stored.
				if (value < 0)
					value = 0;

				SetValue(SECTION_General, KEY_HarvestEventCodeCounter, value.ToString());
			}
		}

		public bool UseDispatchList
		{
			// Defaults to "1", so the dispatch list is on by default.
			get { return Conversions.ToBoolean(GetValue(SECTION_General, Key_UseDispatchList, 1.ToString())); }
			set { SetValue(SECTION_General, Key_UseDispatchList, value.ToString()); }
		}

		public bool PaymentRunFromInwards
		{
			// PaymentRunFromInwards also starts on, because its default is "1".
			get { return Conversions.ToBoolean(GetValue(SECTION_General, Key_PaymentRunFromInwards, 1.ToString())); }
			set { SetValue(SECTION_General, Key_PaymentRunFromInwards, value.ToString()); }
		}

		public bool AllowInternalSales
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, Key_AllowInternalSales, 0.ToString())); }
			set { SetValue(SECTION_General, Key_AllowInternalSales, value.ToString()); }
		}

		public bool UseDespatchFreightCostsForPayments
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, Key_UseDespatchFreightCostsForPayments, 0.ToString())); }
			set { SetValue(SECTION_General, Key_UseDespatchFreightCostsForPayments, value.ToString()); }
		}

		public bool AllowPaymentPoolCostsBySupplier
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, Key_AllowPaymentPoolCostsBySupplier, 0.ToString())); }
			set { SetValue(SECTION_General, Key_AllowPaymentPoolCostsBySupplier, value.ToString()); }
		}

		public bool AllowPaymentPoolCostsByProduct
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, Key_AllowPaymentPoolCostsByProduct, 0.ToString())); }
			set { SetValue(SECTION_General, Key_AllowPaymentPoolCostsByProduct, value.ToString()); }
		}

		public int DowngradePalletId
		{
			// (-3).ToString() yields "-3", and Conversions.ToInteger accepts the sign, so the
			// default reads back as -3.
			get { return Conversions.ToInteger(GetValue(SECTION_General, Key_DowngradePalletId, (-3).ToString())); }
			set { SetValue(SECTION_General, Key_DowngradePalletId, value.ToString()); }
		}

		public int WastePalletId
		{
			// The default is -2, kept different from the -3 default of DowngradePalletId.
			get { return Conversions.ToInteger(GetValue(SECTION_General, Key_WastePalletId, (-2).ToString())); }
			set { SetValue(SECTION_General, Key_WastePalletId, value.ToString()); }
		}

		public int DefaultPalletTypeId
		{
			// Defaults to pallet type 2.
			get { return Conversions.ToInteger(GetValue(SECTION_General, Key_DefaultPalletTypeId, 2.ToString())); }
			set { SetValue(SECTION_General, Key_DefaultPalletTypeId, value.ToString()); }
		}

		public bool DefaultPalletSelectionOnMasterPO
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, Key_DefaultPalletSelectionOnMasterPO, 0.ToString())); }
			set { SetValue(SECTION_General, Key_DefaultPalletSelectionOnMasterPO, value.ToString()); }
		}

		public bool SingleDispatchMode
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_SingleDispatchMode, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_SingleDispatchMode, value.ToString()); }
		}

		public bool UseTransitStatus
		{
			get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UseTransitStatus, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_UseTransitStatus, value.ToString()); }
		}

		public int DefaultInwardsPalletCardFormat
		{
			// Inwards pallet cards default to format 0, and their print quantity below also
			// defaults to 0.
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultInwardsPalletCardFormat, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_DefaultInwardsPalletCardFormat, value.ToString()); }
		}

		public int InwardsPalletCardQtyToPrint
		{
			// The only ...QtyToPrint property here with a default of "0"; the SSCC, full, temp,
			// bin and base label quantities all default to "1".
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_InwardsPalletCardQtyToPrint, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_InwardsPalletCardQtyToPrint, value.ToString()); }
		}

		public string SSCCAppID
		{
			// SSCC parts are kept as strings rather than ints, so leading zeros such as those in
			// the "00" default are preserved.
			get { return GetValue(SECTION_General, KEY_SSCC_APP_ID, "00"); }
			set { SetValue(SECTION_General, KEY_SSCC_APP_ID, value); }
		}

		public string SSCCPackagingIndicator
		{
			// Returned as text, with no numeric parsing, like the other SSCC parts.
			get { return GetValue(SECTION_General, KEY_SSCC_PACK_IND, "3"); }
			set { SetValue(SECTION_General, KEY_SSCC_PACK_IND, value); }
		}

		public string SSCCEanCode
		{
			// Returned as the raw digit string; converting it to an int would drop any leading
			// zeros.
			get { return GetValue(SECTION_General, KEY_SSCC_EAN_CODE, "942102011"); }
			set { SetValue(SECTION_General, KEY_SSCC_EAN_CODE, value); }
		}

		public int DefaultSSCCPalletCardFormat
		{
			// Each card type below is a pair: a format id defaulting to 0 and a quantity to print
			// defaulting to 1.
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultSSCCPalletCardFormat, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_DefaultSSCCPalletCardFormat, value.ToString()); }
		}

		public int SsccPalletCardQtyToPrint
		{
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_SsccPalletCardQtyToPrint, 1.ToString())); }
			set { SetValue(SECTION_General, KEY_SsccPalletCardQtyToPrint, value.ToString()); }
		}

		public int DefaultFullPalletCardFormat
		{
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultFullPalletCardFormat, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_DefaultFullPalletCardFormat, value.ToString()); }
		}

		public int FullPalletCardQtyToPrint
		{
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_FullPalletCardQtyToPrint, 1.ToString())); }
			set { SetValue(SECTION_General, KEY_FullPalletCardQtyToPrint, value.ToString()); }
		}

		public int DefaultTempPalletCardFormat
		{
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultTempPalletCardFormat, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_DefaultTempPalletCardFormat, value.ToString()); }
		}

		public int TempPalletCardQtyToPrint
		{
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_TempPalletCardQtyToPrint, 1.ToString())); }
			set { SetValue(SECTION_General, KEY_TempPalletCardQtyToPrint, value.ToString()); }
		}

		public int DefaultBinCardFormat
		{
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultBinCardFormat, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_DefaultBinCardFormat, value.ToString()); }
		}

		public int BinCardQtyToPrint
		{
			// The property says Qty while its key constant says Quantity; both name the same
			// stored value.
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_BinCardQuantityToPrint, 1.ToString())); }
			set { SetValue(SECTION_General, KEY_BinCardQuantityToPrint, value.ToString()); }
		}

		public int DefaultBaseLabelFormatId
		{
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultBaseLabelFormatId, 0.ToString())); }
			set { SetValue(SECTION_General, KEY_DefaultBaseLabelFormatId, value.ToString()); }
		}

		public int BaseLabelQtyToPrint
		{
			// Like BinCardQtyToPrint, this uses a ...Quantity... key constant and defaults to
			// printing one copy.
			get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_BaseLabelQuantityToPrint, 1.ToString())); }
			set { SetValue(SECTION_General, KEY_BaseLabelQuantityToPrint, value.ToString()); }
		}
		#endregion
	}
}
