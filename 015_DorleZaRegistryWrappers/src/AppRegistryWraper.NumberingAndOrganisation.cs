/*
 * Adds more typed settings to the same partial class: numbering counters, export paths,
 * organisation details, accounting and FTP values, and a set of document and workflow flags. Most
 * properties sit under SECTION_General, the organisation, bank details and payment terms ones sit
 * under SECTION_Organisation, and CompanyLogo, DefaultPaperKind and EnableDirectXForms use the
 * literal section "Torvovia.Core". Those three, along with NextPalletNumber, SmtpServerUseSsl and
 * SmtpServerPort, are declared new and so hide members of BaseAppRegistryWrapper. Two list
 * properties flatten ids into one comma-separated string, and NZGapExpiryDate moves a date through
 * text and FormatDate. Nothing is cached: every access goes back to the store.
 */
using Torvovia.Core.RegistryWrappers;

using System;
using System.Drawing.Printing;
using System.Collections.Generic;
using System.Linq;
using Microsoft.VisualBasic.CompilerServices;


namespace DorleZa.RegistryWrappers {

  public partial class AppRegistryWraper : BaseAppRegistryWrapper {

    /// <summary>
    /// Stored as decimal text and parsed with Conversions.ToDecimal; both decimal.ToString() and
    /// that parse follow the current culture, so the decimal separator in stored text has to match
    /// the culture that reads it.
    /// </summary>
    public decimal AllowableWeightTolerance {
      get { return Conversions.ToDecimal(GetValue(SECTION_General, KEY_AllowableWeight, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_AllowableWeight, value.ToString()); }
    }


    /// <summary>
    /// The key is KEY_PaymentCalcOnSales, so search by that constant rather than by the property
    /// name; "0" is the default, so the flag reads as false.
    /// </summary>
    public Boolean CalulatePaymentRateOnSales {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_PaymentCalcOnSales, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_PaymentCalcOnSales, value.ToString()); }
    }

    /// <summary>
    /// Stored as boolean text; the "0" default gives false.
    /// </summary>
    public Boolean SalesOnDespacthDate {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_SalesOnDespacthDate, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_SalesOnDespacthDate, value.ToString()); }
    }

    public int PDLColour {
      // Colour values are kept as plain integers with a default of 0; this property does no
      // conversion to a colour type.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_PDLColour, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_PDLColour, value.ToString()); }
    }

    public int WeckColour {
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_WECKColour, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_WECKColour, value.ToString()); }
    }




    public decimal FreightMarkup {
      // The key constant names a percentage while the property says markup; the value goes through
      // the same culture-sensitive decimal text route as AllowableWeightTolerance.
      get { return Conversions.ToDecimal(GetValue(SECTION_General, KEY_FreightMarkPercentage, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_FreightMarkPercentage, value.ToString()); }
    }

    public int StickyColour {
      // The key constant is spelled KEY_stickyColour in lower camel case; use it exactly as
      // written.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_stickyColour, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_stickyColour, value.ToString()); }
    }



    public int DirectSupplyGrader {
      // Defaults to -1, written as (-1).ToString() so the text carries the sign.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DirectSupplyGrader, (-1).ToString())); }
      set { SetValue(SECTION_General, KEY_DirectSupplyGrader, value.ToString()); }
    }

    public int NextReceiptNumber {
      // Like the other Next... counters, reading does not increment; callers advance the number by
      // writing a new value, and the default is 1.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_General_NextReceiptNumber, 1.ToString())); }
      set { SetValue(SECTION_General, KEY_General_NextReceiptNumber, value.ToString()); }
    }

    public int NextPackrunNo {
      // This counter defaults to 154 rather than 1.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_Next_Packrun_Code, 154.ToString())); }
      set { SetValue(SECTION_General, KEY_Next_Packrun_Code, value.ToString()); }
    }

    public int NextCreditNumber {
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_NextCreditNumber, 1.ToString())); }
      set { SetValue(SECTION_General, KEY_NextCreditNumber, value.ToString()); }
    }

    public int NextPaymentRunNumber {
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_NextPaymentRunNumber, 1.ToString())); }
      set { SetValue(SECTION_General, KEY_NextPaymentRunNumber, value.ToString()); }
    }

    public int NextGrowerPaymentInvoiceNumber {
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_NextGrowerPaymentNo, 1.ToString())); }
      set { SetValue(SECTION_General, KEY_NextGrowerPaymentNo, value.ToString()); }
    }

    public int DefaultTransportCompany {
      // Defaults to -1, the same as DirectSupplyGrader.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DEFAULT_TRANSPORT_COMPANY, (-1).ToString())); }
      set { SetValue(SECTION_General, KEY_DEFAULT_TRANSPORT_COMPANY, value.ToString()); }
    }

    public int DirectSalesOrderType {
      // Integer id with a default of 0, parsed from text like the others.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_DIRECTSALES_ORDERTYPE, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_DIRECTSALES_ORDERTYPE, value.ToString()); }
    }
    public int NextDespatchNumber {
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_General_Next_Despatch_Number, 1.ToString())); }
      set { SetValue(SECTION_General, KEY_General_Next_Despatch_Number, value.ToString()); }
    }

    public int NextOrderNumber {
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_General_NextOrderNumber, 1.ToString())); }
      set { SetValue(SECTION_General, KEY_General_NextOrderNumber, value.ToString()); }
    }

    public int NextPackNumber {
      // This counter's default is 10.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_NEXT_PACKNUMBER, 10.ToString())); }
      set { SetValue(SECTION_General, KEY_NEXT_PACKNUMBER, value.ToString()); }
    }

    public int SupplierOwnedProductOwner {
      // The property is named SupplierOwnedProductOwner while its key constant refers to a default
      // product owner; both mean the same stored integer, which defaults to 1.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_General_DefaultProductOwner, 1.ToString())); }
      set { SetValue(SECTION_General, KEY_General_DefaultProductOwner, value.ToString()); }
    }

    public int DefaultDespatchAddressType {
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_General_DefaultDespatchAddressType, 1.ToString())); }
      set { SetValue(SECTION_General, KEY_General_DefaultDespatchAddressType, value.ToString()); }
    }

    public int WELREVANProductOwner {
      // A separate key from SupplierOwnedProductOwner, though both default to 1.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_General_WELREVANProductOwner, 1.ToString())); }
      set { SetValue(SECTION_General, KEY_General_WELREVANProductOwner, value.ToString()); }
    }

    public string Pack2ExportPath {
      // Path settings from here use GetText/SetText with string.Empty as the default.
      get { return GetText(SECTION_General, KEY_General_Pack2ExportPath,string.Empty); }
      set { SetText(SECTION_General, KEY_General_Pack2ExportPath, value); }
    }

    public string ExchequerExportPath {
      get { return GetText(SECTION_General, KEY_General_ExchequerExportPath, string.Empty); }
      set { SetText(SECTION_General, KEY_General_ExchequerExportPath, value); }
    }

    public string LogisticsCatalog {
      get { return GetText(SECTION_General, KEY_LOGISTICS_CATALOG, string.Empty); }
      set { SetText(SECTION_General, KEY_LOGISTICS_CATALOG, value); }
    }


    public string ExportPackHouseNo {
      get { return GetText(SECTION_General, KEY_EXPORT_PACKHOUSE_NO, string.Empty); }
      set { SetText(SECTION_General, KEY_EXPORT_PACKHOUSE_NO, value); }
    }

    public string Pack2ValidationImportPath {
      // The key constant spells Vaildation as written; keep that spelling when referring to it.
      get { return GetText(SECTION_General, KEY_General_Pack2VaildationImport_Path, string.Empty); }
      set { SetText(SECTION_General, KEY_General_Pack2VaildationImport_Path, value); }
    }

    public string FreshInsightsDashboardUrl {
      get { return GetText(SECTION_General, KEY_General_FreshInsightsDashboardUrl, string.Empty); }
      set { SetText(SECTION_General, KEY_General_FreshInsightsDashboardUrl, value); }
    }

    public int LastExportedTransId {
      // Defaults to 0, so a store with no value reads as 0.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_General_LastExportedTransID, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_General_LastExportedTransID, value.ToString()); }
    }

    public int NextPackagingPurchaseOrderNumber {
      // Another counter that starts at 1 and only moves when the setter is called.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_General_NextPackagingPurchaseOrderNumber, 1.ToString())); }
      set { SetValue(SECTION_General, KEY_General_NextPackagingPurchaseOrderNumber, value.ToString()); }
    }

    public int NextInwardsBinNumber {
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_General_NextInwardsBinNumber, 1.ToString())); }
      set { SetValue(SECTION_General, KEY_General_NextInwardsBinNumber, value.ToString()); }
    }

    public int MaxCratesPerInwardsPallet {
      // Defaults to 0; the getter applies no range check to this value.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_General_MaxCratesPerInwardsPallet, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_General_MaxCratesPerInwardsPallet, value.ToString()); }
    }

    /// <summary>
    /// Declared new, so it hides the base class member of the same name. A reference typed as
    /// BaseAppRegistryWrapper reaches the base member, not this one. It also uses the
    /// GetInteger/SetInteger pair instead of text plus Conversions.
    /// </summary>
    public new int NextPalletNumber {
      get { return GetInteger(SECTION_General, KEY_NEXT_PALLETNUMBER, 1); }
      set { SetInteger(SECTION_General, KEY_NEXT_PALLETNUMBER, value); }
    }

    public string PackagingChargeGLCodeCustomer {
      // Customer and organisation GL codes are two separate text keys, each defaulting to
      // string.Empty.
      get { return GetText(SECTION_General, KEY_PackagingChargeGLCode_Customer, string.Empty); }
      set { SetText(SECTION_General, KEY_PackagingChargeGLCode_Customer, value); }
    }

    public string PackagingChargeGLCodeDorleZa {
      get { return GetText(SECTION_General, KEY_PackagingChargeGLCode_DorleZa, string.Empty); }
      set { SetText(SECTION_General, KEY_PackagingChargeGLCode_DorleZa, value); }
    }



    public string ExportYearCode {
      // The year code is kept as text with a default of "11" and is not parsed to a number.
      get { return GetText(SECTION_General, KEY_ExportYearCode, "11"); }
      set { SetText(SECTION_General, KEY_ExportYearCode, value); }
    }

    public DateTime NZGapExpiryDate {
      // The stored text is turned into a DateTime by FormatDate; when nothing is stored, the
      // "31/12/2099" default goes through the same call.
      get { return FormatDate(GetText(SECTION_General, KEY_NZGAP_ExpiryDate, "31/12/2099")); }
      // Conversions.ToString formats the DateTime using the current culture rather than the
      // day/month/year shape of the default, so reading it back relies on FormatDate accepting
      // that format.
      set { SetText(SECTION_General, KEY_NZGAP_ExpiryDate, Conversions.ToString(value)); }
    }

    public int NextContractPackingInvoiceNumber {
      // This invoice counter starts at 500000 rather than 1.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_NextContractPackingInvoiceNumber, 500000.ToString())); }
      set { SetValue(SECTION_General, KEY_NextContractPackingInvoiceNumber, value.ToString()); }
    }

    public string SMTPServerPath {
      // A separate key from SmtpServerAddress further down; the two are not linked by anything in
      // this class.
      get { return GetValue(SECTION_General, KEY_SMTPServerPath, string.Empty); }
      set { SetValue(SECTION_General, KEY_SMTPServerPath, value.ToString()); }
    }

    public bool UseLogisticsInterface {
      // Boolean.TrueString is "True", which Conversions.ToBoolean parses as true, so the interface
      // is on by default.
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UseLogisticsInterface, Boolean.TrueString)); }
      set { SetValue(SECTION_General, KEY_UseLogisticsInterface, value.ToString()); }
    }

    public string OrganisationAddressCode {
      get { return GetValue(SECTION_General, KEY_OrganisationAddressCode, string.Empty); }
      set { SetValue(SECTION_General, KEY_OrganisationAddressCode, value.ToString()); }
    }

    public string FreightEditFolderPath {
      get { return GetText(SECTION_General, KEY_General_FreightEdiFolderPath, string.Empty); }
      set { SetText(SECTION_General, KEY_General_FreightEdiFolderPath, value); }
    }

    public string OrganisationName {
      // The organisation fields below are stored under SECTION_Organisation, not SECTION_General,
      // with empty text as the default.
      get { return GetValue(SECTION_Organisation, KEY_OrganisationName, ""); }
      set { SetValue(SECTION_Organisation, KEY_OrganisationName, value); }
    }

    public string OrganisationAddressOne {
      get { return GetValue(SECTION_Organisation, KEY_OrganisationAddressOne, ""); }
      set { SetValue(SECTION_Organisation, KEY_OrganisationAddressOne, value); }
    }

    public string OrganisationAddressTwo {
      get { return GetValue(SECTION_Organisation, KEY_OrganisationAddressTwo, ""); }
      set { SetValue(SECTION_Organisation, KEY_OrganisationAddressTwo, value); }
    }

    public string OrganisationAddressThree {
      get { return GetValue(SECTION_Organisation, KEY_OrganisationAddressThree, ""); }
      set { SetValue(SECTION_Organisation, KEY_OrganisationAddressThree, value); }
    }

    public string OrganisationPhone {
      get { return GetValue(SECTION_Organisation, KEY_OrganisationPhone, ""); }
      set { SetValue(SECTION_Organisation, KEY_OrganisationPhone, value); }
    }

    public string OrganisationFax {
      get { return GetValue(SECTION_Organisation, KEY_OrganisationFax, ""); }
      set { SetValue(SECTION_Organisation, KEY_OrganisationFax, value); }
    }

    public string OrganisationEmail {
      get { return GetValue(SECTION_Organisation, KEY_OrganisationEmail, ""); }
      set { SetValue(SECTION_Organisation, KEY_OrganisationEmail, value); }
    }

    public string OrgCertNumber {
      get { return GetValue(SECTION_Organisation, KEY_OrgCertNumber, ""); }
      set { SetValue(SECTION_Organisation, KEY_OrgCertNumber, value); }
    }

    public string OrganisationGstNumber {
      get { return GetValue(SECTION_Organisation, KEY_OrganisationGstNumber, ""); }
      set { SetValue(SECTION_Organisation, KEY_OrganisationGstNumber, value); }
    }

    public string OrganisationAbnNumber {
      // The key constant has no Organisation prefix (KEY_AbnNumber), unlike most of the
      // neighbouring keys; KEY_AcnNumber below follows the same pattern.
      get { return GetValue(SECTION_Organisation, KEY_AbnNumber, ""); }
      set { SetValue(SECTION_Organisation, KEY_AbnNumber, value); }
    }

    public string OrganisationAcnNumber {
      get { return GetValue(SECTION_Organisation, KEY_AcnNumber, ""); }
      set { SetValue(SECTION_Organisation, KEY_AcnNumber, value); }
    }

    public string AdministrationContactDetails {
      // Uses GetText/SetText like BankDetails, while the other organisation strings use
      // GetValue/SetValue.
      get { return GetText(SECTION_Organisation, KEY_AdministrationContactDetails,""); }
      set { SetText(SECTION_Organisation, KEY_AdministrationContactDetails, value); }
    }


    /// <summary>
    /// Hides the base CompanyLogo with a new member. It reads and writes the literal section
    /// "Torvovia.Core" and key "CompanyLogo" instead of SECTION_ constants.
    /// </summary>
    public new System.Drawing.Image CompanyLogo {

      get {
        // null is passed as the default, so callers must handle a null image when no logo is
        // stored.
        return base.GetImage("Torvovia.Core", "CompanyLogo", null);
        
      }
      set {
        base.SetImage("Torvovia.Core", "CompanyLogo", value);
      }
    
    }

    public new PaperKind DefaultPaperKind {
      // The stored integer is cast to PaperKind without validation, so any int comes back as that
      // enum value even if it is not a named member; (int)PaperKind.A4 is the default.
      get { return (PaperKind)base.GetInteger("Torvovia.Core", "DefaultPaperKind", (int)PaperKind.A4); }
      set { base.SetInteger("Torvovia.Core", "DefaultPaperKind", (int)value); }
    }

    public new Boolean EnableDirectXForms {
      // Another new member that hides its base counterpart and reads under the literal
      // "Torvovia.Core" section; false is the default.
      get { return GetBoolean("Torvovia.Core", "EnableDirectXForms", false); }
      set { SetBoolean("Torvovia.Core", "EnableDirectXForms", value); }
    }

    public Boolean AllowMixedMaterialPalletsByDefault {
      // A plain GetBoolean flag that defaults to false.
      get { return GetBoolean(SECTION_General, Key_AllowMixedMaterialPalletsByDefault, false); }
      set { SetBoolean(SECTION_General, Key_AllowMixedMaterialPalletsByDefault, value); }
    }

    public Boolean UseAsyncPalletisationScanning {
      get { return GetBoolean(SECTION_General, Key_UseAsyncPalletisationScanning, false); }
      set { SetBoolean(SECTION_General, Key_UseAsyncPalletisationScanning, value); }
    }

    public bool EnableGardeLin {
      get { return GetBoolean(SECTION_General, Key_EnableGardeLin, false); }
      set { SetBoolean(SECTION_General, Key_EnableGardeLin, value); }
    }

    public int PostalAddressTypeId {
      get { return Conversions.ToInteger(GetValue(SECTION_General, Key_PostalAddressTypeId, 0.ToString())); }
      set { SetValue(SECTION_General, Key_PostalAddressTypeId, value.ToString()); }
    }

    public int PhysicalAddressTypeId {
      get { return Conversions.ToInteger(GetValue(SECTION_General, Key_PhysicalAddressTypeId, 0.ToString())); }
      set { SetValue(SECTION_General, Key_PhysicalAddressTypeId, value.ToString()); }
    }

    public string GardeLinWebService {
      get { return GetValue(SECTION_General, KEY_GardeLinWebService, ""); }
      set { SetValue(SECTION_General, KEY_GardeLinWebService, value); }
    }

    public decimal LocationDisplayRefreshTime {
      // Stored as decimal text with a default of "15", and parsed by the culture-sensitive
      // Conversions.ToDecimal.
      get { return Conversions.ToDecimal(GetValue(SECTION_General, Key_LocationDisplayRefreshTime, 15.ToString())); }
      set { SetValue(SECTION_General, Key_LocationDisplayRefreshTime, value.ToString()); }
    }

    /// <summary>
    /// Holds a set of ids as one comma-separated string and returns it as a List&lt;object&gt; of
    /// boxed ints. The getter builds a new list on each call, so editing the returned list changes
    /// nothing until it is assigned back through the setter.
    /// </summary>
    public List<object> IdentifierProductIds {
      get {
        var s = new List<object>();

        try {
          // An empty string is passed as the default, so splitting happens even when nothing is
          // stored.
          var temp = GetValue(SECTION_General, KEY_IdentifierProductIds, "");
          // Each comma-separated part goes through Conversions.ToInteger, so "4,17" gives the
          // boxed ints 4 and 17. A part that fails to convert throws inside AddRange; the catch
          // below swallows it, and the list is returned as it stands, possibly empty.
          s.AddRange(temp.Split(',').Select(id => Conversions.ToInteger(id)).Cast<object>());
        }
        catch (Exception) {
        }

        return s;
      }
      set {
        // string.Join calls ToString on each element, so a list holding 4 and 17 is stored as
        // "4,17", and an empty list is stored as empty text.
        var v = string.Join(",", value.ToArray());
        SetValue(SECTION_General, KEY_IdentifierProductIds, v);
      }
    }

    /// <summary>
    /// Uses the same split, convert and swallow pattern as IdentifierProductIds, but under its own
    /// key.
    /// </summary>
    public List<object> LocationDisplayRoomIds {
      get {
        var s = new List<object>();

        try {
          var temp = GetValue(SECTION_General, Key_LocationDisplayRoomIds, "");
          // Parts that fail to convert end the fill just as in IdentifierProductIds; the getter
          // never lets that exception escape.
          s.AddRange(temp.Split(',').Select(id => Conversions.ToInteger(id)).Cast<object>());
        }
        catch (Exception) {
        }

        return s;
      }
      set {
        var v = string.Join(",", value.ToArray());
        SetValue(SECTION_General, Key_LocationDisplayRoomIds, v);
      }
    }

    public int PaymentInvoiceAddressTypeId {
      // Integer id parsed from text, with a default of 0.
      get { return Conversions.ToInteger(GetValue(SECTION_General, Key_PaymentInvoiceAddressTypeId, 0.ToString())); }
      set { SetValue(SECTION_General, Key_PaymentInvoiceAddressTypeId, value.ToString()); }
    }


    public bool PalletsCreatedInPackedStatus {
      // GetBoolean flag with false as the default.
      get { return GetBoolean(SECTION_General, KEY_PalletsCreatedInPackedStatus, false); }
      set { SetBoolean(SECTION_General, KEY_PalletsCreatedInPackedStatus, value); }
    }

    public Boolean UsePackrunInvoicing {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UsePackrunInvoicing, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_UsePackrunInvoicing, value.ToString()); }
    }

    public Boolean EnablePackrunInvoiceReport {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_EnablePackrunInvoiceReport, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_EnablePackrunInvoiceReport, value.ToString()); }
    }

    public Boolean UseMarketer {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UseMarketer, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_UseMarketer, value.ToString()); }
    }

    public string BankDetails {
      // Bank details are stored under SECTION_Organisation through GetText/SetText.
      get { return GetText(SECTION_Organisation, KEY_BankDetails, ""); }
      set { SetText(SECTION_Organisation, KEY_BankDetails, value); }
    }

    public int PaymentTermsId {
      // An integer setting that sits in SECTION_Organisation rather than SECTION_General.
      get { return Conversions.ToInteger(GetValue(SECTION_Organisation, KEY_PaymentTermsId, 0.ToString())); }
      set { SetValue(SECTION_Organisation, KEY_PaymentTermsId, value.ToString()); }
    }

    public bool UsePackingStationDocs {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UsePackingStationDocs, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_UsePackingStationDocs, value.ToString()); }
    }

    public Boolean EnablePackToOrder {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_EnablePackToOrder, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_EnablePackToOrder, value.ToString()); }
    }

    public Boolean AllowMultiBatchPackrun {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_AllowMultiBatchPackrun, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_AllowMultiBatchPackrun, value.ToString()); }
    }

    public Boolean AllowPrepackRetipPackrun {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_AllowPrepackRetipPackrun, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_AllowPrepackRetipPackrun, value.ToString()); }
    }

    public bool AllowWeightChangeAtPackrun {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_AllowWeightChangeAtPackrun, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_AllowWeightChangeAtPackrun, value.ToString()); }
    }

    


    public bool PackrunBinWeightsAsNet {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_PackrunBinWeightsAsNet, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_PackrunBinWeightsAsNet, value.ToString()); }
    }


    public bool DefaultInwardsGoods
    {
        // "1" is the default, so this flag starts true.
        get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_DefaultInwardsGoods, 1.ToString())); }
        set { SetValue(SECTION_General, KEY_DefaultInwardsGoods, value.ToString()); }
    }


    public Boolean AllowZeroPriceSales {
        get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_AllowZeroPriceSales, 0.ToString())); }
        set { SetValue(SECTION_General, KEY_AllowZeroPriceSales, value.ToString()); }
    }

    public Boolean AutoLoadBatchPrintPackrun {
        // Also defaults to "1", and therefore reads as true.
        get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_AutoLoadBatchPrintPackrun, 1.ToString())); }
        set { SetValue(SECTION_General, KEY_AutoLoadBatchPrintPackrun, value.ToString()); }
    }

    public Boolean EnableAlternateBarcodeScanning {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_EnableAlternateBarcodeScanning, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_EnableAlternateBarcodeScanning, value.ToString()); }
    }

    public string AlternateSscPackIndId {
      // Kept as text with a default of "2", like the SSCC parts in the other partial of this
      // class.
      get { return GetValue(SECTION_General, KEY_AlternateSscPackIndId, "2"); }
      set { SetValue(SECTION_General, KEY_AlternateSscPackIndId, value); }
    }

    public bool UseServiceInvoicing {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UseServiceInvoicing, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_UseServiceInvoicing, value.ToString()); }
    }

    public int NextServiceInvoiceNumber {
      // Another counter that only moves when the setter is called, and that starts at 1.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_NextServiceInvoiceNumber, 1.ToString())); }
      set { SetValue(SECTION_General, KEY_NextServiceInvoiceNumber, value.ToString()); }
    }

    public int OrderListRequiredByFilter {
      // The property is named for a filter while its key constant ends in Date; both refer to the
      // same stored integer, which defaults to 0.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_OrderListRequiredByDate, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_OrderListRequiredByDate, value.ToString()); }
    }

    public int OrderListRequiredByDateFilterCustomDaysBack {
      // The custom days-back and days-forward values are stored separately from the filter mode
      // above, each defaulting to 0.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_OrderListRequiredByDateFilterCustomDaysBack, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_OrderListRequiredByDateFilterCustomDaysBack, value.ToString()); }
    }

    public int OrderListRequiredByDateFilterCustomDaysForward {
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_OrderListRequiredByDateFilterCustomDaysForward, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_OrderListRequiredByDateFilterCustomDaysForward, value.ToString()); }
    }

    public int OrderListOrderDateFilter
    {
      // Works like OrderListRequiredByFilter but under its own set of three keys.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_OrderListOrderDateFilter, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_OrderListOrderDateFilter, value.ToString()); }
    }

    public int OrderListOrderDateFilterCustomDaysBack {
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_OrderListOrderDateFilterCustomDaysBack, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_OrderListOrderDateFilterCustomDaysBack, value.ToString()); }
    }

    public int OrderListOrderDateFilterCustomDaysForward {
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_OrderListOrderDateFilterCustomDaysForward, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_OrderListOrderDateFilterCustomDaysForward, value.ToString()); }
    }

    public Boolean UsePackagingUsage {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_UsePackagingUsage, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_UsePackagingUsage, value.ToString()); }
    }

    public Boolean ShipmentOnInwardsReceipt {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_ShipmentOnInwardsReceipt, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_ShipmentOnInwardsReceipt, value.ToString()); }
    }

    public Boolean SummaryOnInwardsReceipt {
      get { return Conversions.ToBoolean(GetValue(SECTION_General, KEY_SummaryOnInwardsReceipt, 0.ToString())); }
      set { SetValue(SECTION_General, KEY_SummaryOnInwardsReceipt, value.ToString()); }
    }

    public int NextPackagingMaterialReceiptNumber {
      // A counter with a default of 1; reading it does not change it.
      get { return Conversions.ToInteger(GetValue(SECTION_General, KEY_NextPackagingMaterialReceiptNumber, 1.ToString())); }
      set { SetValue(SECTION_General, KEY_NextPackagingMaterialReceiptNumber, value.ToString()); }
    }

    /// <summary>
    /// Declared new, hiding the base member; a reference typed as the base class reaches the base
    /// member instead. It uses GetBoolean with false as the default.
    /// </summary>
    public new bool SmtpServerUseSsl
    {
      get { return GetBoolean(SECTION_General, KEY_General_SmtpServerUseSsl, false); }
      set { SetBoolean(SECTION_General, KEY_General_SmtpServerUseSsl, value); }
    }

    /// <summary>
    /// Declared new, hiding the base member, and read through GetInteger with a default of 25.
    /// </summary>
    public new int SmtpServerPort
    {
      get { return GetInteger(SECTION_General, KEY_General_SmtpServerPort, 25); }
      set { SetInteger(SECTION_General, KEY_General_SmtpServerPort, value); }
    }

    public string SmtpServerAddress
    {
      // A separate key from SMTPServerPath above; the two are not linked here.
      get { return GetValue(SECTION_General, KEY_General_SmtpServerAddress, ""); }
      set { SetValue(SECTION_General, KEY_General_SmtpServerAddress, value); }
    }

    public bool EnableUnfinaliseWhenSentToAccounts
    {
      get { return GetBoolean(SECTION_General, KEY_General_EnableUnfinaliseWhenSentToAccounts, false); }
      set { SetBoolean(SECTION_General, KEY_General_EnableUnfinaliseWhenSentToAccounts, value); }
    }

    public bool EnableOrderSizeMatching
    {
      // Stored under a different key from EnableOrderSizeMatchingV2, so the two flags are
      // independent.
      get { return GetBoolean(SECTION_General, KEY_General_EnableOrderSizeMatching, false); }
      set { SetBoolean(SECTION_General, KEY_General_EnableOrderSizeMatching, value); }
    }

    public bool CommentsOnInwardsReceipt
    {
      get { return GetBoolean(SECTION_General, KEY_CommentsOnInwardsReceipt, false); }
      set { SetBoolean(SECTION_General, KEY_CommentsOnInwardsReceipt, value); }
    }

    public bool EnableDetailedTracking
    {
      get { return GetBoolean(SECTION_General, KEY_EnableDetailedTracking, false); }
      set { SetBoolean(SECTION_General, KEY_EnableDetailedTracking, value); }
    }

    public bool EnablePackrunPalletAllocation
    {
      get { return GetBoolean(SECTION_General, KEY_EnablePackrunPalletAllocation, false); }
      set { SetBoolean(SECTION_General, KEY_EnablePackrunPalletAllocation, value); }
    }

    public bool MarketValidationOnPackrun
    {
      get { return GetBoolean(SECTION_General, KEY_MarketValidationOnPackrun, false); }
      set { SetBoolean(SECTION_General, KEY_MarketValidationOnPackrun, value); }
    }

    public bool PickTypeOnPallet
    {
      get { return GetBoolean(SECTION_General, KEY_PickTypeOnPallet, false); }
      set { SetBoolean(SECTION_General, KEY_PickTypeOnPallet, value); }
    }

    public bool PickTypeOnReceipt
    {
      get { return GetBoolean(SECTION_General, KEY_PickTypeOnReceipt, false); }
      set { SetBoolean(SECTION_General, KEY_PickTypeOnReceipt, value); }
    }

    public bool PriceBasedOnOrderDate
    {
      get { return GetBoolean(SECTION_General, KEY_PriceBasedOnOrderDate, false); }
      set { SetBoolean(SECTION_General, KEY_PriceBasedOnOrderDate, value); }
    }

    public bool ShowLastOrderPriceOnOrderLine
    {
      get { return GetBoolean(SECTION_General, KEY_ShowLastOrderPriceOnOrderLine, false); }
      set { SetBoolean(SECTION_General, KEY_ShowLastOrderPriceOnOrderLine, value); }
    }

    public bool SpecifyIntendedStorageAtReceipt
    {
      get { return GetBoolean(SECTION_General, KEY_SpecifyIntendedStorageAtReceipt, false); }
      set { SetBoolean(SECTION_General, KEY_SpecifyIntendedStorageAtReceipt, value); }
    }

    public bool SupervisorOnPackrun
    {
      get { return GetBoolean(SECTION_General, KEY_SupervisorOnPackrun, false); }
      set { SetBoolean(SECTION_General, KEY_SupervisorOnPackrun, value); }
    }

    public bool UnderAllocationWarning
    {
      get { return GetBoolean(SECTION_General, KEY_UnderAllocationWarning, false); }
      set { SetBoolean(SECTION_General, KEY_UnderAllocationWarning, value); }
    }

    public bool UseBelneFenFruitDocs
    {
      get { return GetBoolean(SECTION_General, KEY_UseBelneFenFruitDocs, false); }
      set { SetBoolean(SECTION_General, KEY_UseBelneFenFruitDocs, value); }
    }

    public bool UseInwardsReceiptStatus
    {
      get { return GetBoolean(SECTION_General, KEY_UseInwardsReceiptStatus, false); }
      set { SetBoolean(SECTION_General, KEY_UseInwardsReceiptStatus, value); }
    }

    public bool UsePurchaseOrderGroups
    {
      get { return GetBoolean(SECTION_General, KEY_UsePurchaseOrderGroups, false); }
      set { SetBoolean(SECTION_General, KEY_UsePurchaseOrderGroups, value); }
    }

    public bool UseSouthernPackersDocs
    {
      get { return GetBoolean(SECTION_General, KEY_UseSouthernPackersDocs, false); }
      set { SetBoolean(SECTION_General, KEY_UseSouthernPackersDocs, value); }
    }

    public bool UseWelvafenDocs
    {
      get { return GetBoolean(SECTION_General, KEY_UseWelvafenDocs, false); }
      set { SetBoolean(SECTION_General, KEY_UseWelvafenDocs, value); }
    }

    public int BankAccountFormatId
    {
      // Read through GetInteger rather than text parsing, with a default of 1.
      get { return GetInteger(SECTION_General, KEY_BankAccountFormatId, 1); }
      set { SetInteger(SECTION_General, KEY_BankAccountFormatId, value); }
    }

    public int DefaultOrderlineVersionReasonId
    {
      get { return GetInteger(SECTION_General, KEY_DefaultOrderlineVersionReasonId, 0); }
      set { SetInteger(SECTION_General, KEY_DefaultOrderlineVersionReasonId, value); }
    }

    public int MarketStoreExportFormat
    {
      // A GetInteger value with a default of 1; MarketStoreExportPath below holds the matching
      // path.
      get { return GetInteger(SECTION_General, KEY_MarketStoreExportFormat, 1); }
      set { SetInteger(SECTION_General, KEY_MarketStoreExportFormat, value); }
    }

    public string DefaultOrderVersionReason
    {
      // A text reason stored separately from the integer DefaultOrderlineVersionReasonId.
      get { return GetValue(SECTION_General, KEY_DefaultOrderVersionReason, ""); }
      set { SetValue(SECTION_General, KEY_DefaultOrderVersionReason, value); }
    }

    public string MarketStoreExportPath
    {
      get { return GetValue(SECTION_General, KEY_MarketStoreExportPath, ""); }
      set { SetValue(SECTION_General, KEY_MarketStoreExportPath, value); }
    }

    public string MYOBBranch
    {
      get { return GetValue(SECTION_General, KEY_MYOBBranch, ""); }
      // Free text that defaults to empty and is returned unchanged.
      set { SetValue(SECTION_General, KEY_MYOBBranch, value); }
    }

    public string PurchaseOrderNotificationEmails
    {
      get { return GetValue(SECTION_General, KEY_PurchaseOrderNotificationEmails, ""); }
      set { SetValue(SECTION_General, KEY_PurchaseOrderNotificationEmails, value); }
    }


    public bool DisplayAltPalletNumberOnDespachDocs
    {
      get { return GetBoolean(SECTION_General, KEY_DisplayAltPalletNumberOnDespachDocs, false); }
      set { SetBoolean(SECTION_General, KEY_DisplayAltPalletNumberOnDespachDocs, value); }
    }

    public bool EnableOrderVersioning
    {
      get { return GetBoolean(SECTION_General, KEY_EnableOrderVersioning, false); }
      set { SetBoolean(SECTION_General, KEY_EnableOrderVersioning, value); }
    }

    public bool PortEdiIncludeTareInGrossWeight
    {
      // GetBoolean flag with false as the default.
      get { return GetBoolean(SECTION_General, KEY_PortEdiIncludeTareInGrossWeight, false); }
      set { SetBoolean(SECTION_General, KEY_PortEdiIncludeTareInGrossWeight, value); }
    }

    public bool SelroLiaDocuments
    {
      get { return GetBoolean(SECTION_General, KEY_SelroLiaDocuments, false); }
      set { SetBoolean(SECTION_General, KEY_SelroLiaDocuments, value); }
    }

    public bool SenddHuToQualityasPackType
    {
      get { return GetBoolean(SECTION_General, KEY_SenddHuToQualityasPackType, false); }
      set { SetBoolean(SECTION_General, KEY_SenddHuToQualityasPackType, value); }
    }

    public bool UseGalnoZosDocs
    {
      get { return GetBoolean(SECTION_General, KEY_UseGalnoZosDocs, false); }
      set { SetBoolean(SECTION_General, KEY_UseGalnoZosDocs, value); }
    }

    public bool UseJalsalinDocuments
    {
      get { return GetBoolean(SECTION_General, KEY_UseJalsalinDocuments, false); }
      set { SetBoolean(SECTION_General, KEY_UseJalsalinDocuments, value); }
    }

    public bool UsePackagingTagsForPalletisation
    {
      get { return GetBoolean(SECTION_General, KEY_UsePackagingTagsForPalletisation, false); }
      set { SetBoolean(SECTION_General, KEY_UsePackagingTagsForPalletisation, value); }
    }

    public int DefaultCustomerId
    {
      get { return GetInteger(SECTION_General, KEY_DefaultCustomerId, 0); }
      set { SetInteger(SECTION_General, KEY_DefaultCustomerId, value); }
    }

    public int DefaultOrderStatusId
    {
      get { return GetInteger(SECTION_General, KEY_DefaultOrderStatusId, 0); }
      set { SetInteger(SECTION_General, KEY_DefaultOrderStatusId, value); }
    }

    public int DefaultShipmentTypeId
    {
      get { return GetInteger(SECTION_General, KEY_DefaultShipmentTypeId, 0); }
      set { SetInteger(SECTION_General, KEY_DefaultShipmentTypeId, value); }
    }

    public string AccountingAPICompany
    {
      get { return GetValue(SECTION_General, KEY_AccountingAPICompany, ""); }
      set { SetValue(SECTION_General, KEY_AccountingAPICompany, value); }
    }

    public string AccountingAPIPassword
    {
      get { return GetValue(SECTION_General, KEY_AccountingAPIPassword, ""); }
      set { SetValue(SECTION_General, KEY_AccountingAPIPassword, value); }
    }

    public string AccountingAPIUrl
    {
      get { return GetValue(SECTION_General, KEY_AccountingAPIUrl, ""); }
      set { SetValue(SECTION_General, KEY_AccountingAPIUrl, value); }
    }

    public string AccountingAPIUserName
    {
      get { return GetValue(SECTION_General, KEY_AccountingAPIUserName, ""); }
      set { SetValue(SECTION_General, KEY_AccountingAPIUserName, value); }
    }

    public string EDIEntity
    {
      get { return GetValue(SECTION_General, KEY_EDIEntity, ""); }
      set { SetValue(SECTION_General, KEY_EDIEntity, value); }
    }

    public string PortEdiEmail
    {
      get { return GetValue(SECTION_General, KEY_PortEdiEmail, ""); }
      set { SetValue(SECTION_General, KEY_PortEdiEmail, value); }
    }

    public string PortOriginCode
    {
      get { return GetValue(SECTION_General, KEY_PortOriginCode, ""); }
      set { SetValue(SECTION_General, KEY_PortOriginCode, value); }
    }

    public string PurchaseOrderFtpDirectory
    {
      get { return GetValue(SECTION_General, KEY_PurchaseOrderFtpDirectory, ""); }
      set { SetValue(SECTION_General, KEY_PurchaseOrderFtpDirectory, value); }
    }

    public string PurchaseOrderFtpPassword
    {
      get { return GetValue(SECTION_General, KEY_PurchaseOrderFtpPassword, ""); }
      set { SetValue(SECTION_General, KEY_PurchaseOrderFtpPassword, value); }
    }

    public string PurchaseOrderFtpUrl
    {
      get { return GetValue(SECTION_General, KEY_PurchaseOrderFtpUrl, ""); }
      set { SetValue(SECTION_General, KEY_PurchaseOrderFtpUrl, value); }
    }

    public string PurchaseOrderFtpUsername
    {
      get { return GetValue(SECTION_General, KEY_PurchaseOrderFtpUsername, ""); }
      set { SetValue(SECTION_General, KEY_PurchaseOrderFtpUsername, value); }
    }

    public string SenderOrganisation
    {
      get { return GetValue(SECTION_General, KEY_SenderOrganisation, ""); }
      set { SetValue(SECTION_General, KEY_SenderOrganisation, value); }
    }


    public bool ShowPackagingSummaryOnDeliveryDocket
    {
      get { return GetBoolean(SECTION_General, KEY_ShowPackagingSummaryOnDeliveryDocket, false); }
      set { SetBoolean(SECTION_General, KEY_ShowPackagingSummaryOnDeliveryDocket, value); }
    }


    public bool OverrideDalvatroLabelTags
    {
      get { return GetBoolean(SECTION_General, KEY_OverrideDalvatroLabelTags, false); }
      set { SetBoolean(SECTION_General, KEY_OverrideDalvatroLabelTags, value); }
    }

  }
}
