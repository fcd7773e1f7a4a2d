/*
 * Exposes application settings as typed properties over rows of an application registry table,
 * where each row is found by a section (branch) name and a key name, and every property here uses
 * the general section. Nothing is cached: each get or set builds a fresh AppRegistry from the
 * system arguments and optional transaction captured by the constructor, opens the row, and reads
 * or saves one column. String settings use GetValue/SetValue for the KeyValue column or
 * GetText/SetText for the XMLValue column, while flags and numbers use the base class's
 * GetBoolean/GetInteger and their setters. Dates are saved as invariant text by FormatDateText and
 * read back by trying four exact patterns.
 */
using System;
using Torvovia.Interfaces;
using Torvovia.Core;
using Torvovia.Core.RegistryWrappers;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using DorleZa.Interfaces;
using System.Data.SqlClient;
using System.Data.Common;
using System.Globalization;
namespace DorleZa.RegistryWrappers
{
    public partial class AppRegistryWraper : BaseAppRegistryWrapper
    {
        /// <summary>
        /// Reads through the base class's GetBoolean with true as the fallback argument, unlike
        /// most flags in this class, which pass false; the setter targets the same section and key,
        /// so get and set address one row.
        /// </summary>
        public bool EnableInvoiceEmailing
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_General_EnableInvoiceEmailing, true);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_General_EnableInvoiceEmailing, value);
            }
        }
        public bool InvoiceEmailOneDocument
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_General_InvoiceEmailOneDocument, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_General_InvoiceEmailOneDocument, value);
            }
        }

        public bool EnableFreightEdiExport
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_General_EnableFreightEdiExport, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_General_EnableFreightEdiExport, value);
            }
        }
        /// <summary>
        /// Stored under KEY_MgGrowerCode in the KeyValue column; a missing row, or any lookup that
        /// does not succeed, reads as an empty string. The setter passes the value as given, with
        /// no ToString call, unlike the FTP settings below.
        /// </summary>
        public string CustomerGrowerCode
        {
            get
            {
                return GetValue(SECTION_General, KEY_MgGrowerCode, string.Empty);
            }
            set
            {
                SetValue(SECTION_General, KEY_MgGrowerCode, value);
            }
        }
        public string CustomerGrowerName
        {
            get
            {
                return GetValue(SECTION_General, KEY_MgGrowerName, string.Empty);
            }
            set
            {
                SetValue(SECTION_General, KEY_MgGrowerName, value);
            }
        }

        /// <summary>
        /// Unlike the neighbouring Mg string settings, this path lives in the XMLValue column
        /// through GetText/SetText, so text written with SetValue under the same key would not be
        /// seen here.
        /// </summary>
        public string MgExportFolderPath
        {
            get
            {
                return GetText(SECTION_General, KEY_MgEdiExportPath, string.Empty);
            }
            set
            {
                SetText(SECTION_General, KEY_MgEdiExportPath, value);
            }
        }
        /// <summary>
        /// The setter calls value.ToString() before saving, so assigning null throws
        /// NullReferenceException and nothing is written; for a non-null string ToString returns
        /// the same text.
        /// </summary>
        public string MgFtpServerPath
        {
            get
            {
                return GetValue(SECTION_General, KEY_MgFtpServerPath, string.Empty);
            }
            set
            {
                SetValue(SECTION_General, KEY_MgFtpServerPath, value.ToString());
            }
        }
        public string MgFtpServerUsername
        {
            get
            {
                return GetValue(SECTION_General, KEY_MgFtpServerUsername, string.Empty);
            }
            set
            {
                SetValue(SECTION_General, KEY_MgFtpServerUsername, value.ToString());
            }
        }

        /// <summary>
        /// Shares the setter pattern of MgFtpServerPath, so a null assignment throws before
        /// SetValue runs, and an absent row reads as an empty string.
        /// </summary>
        public string MgFtpServerPassword
        {
            get
            {
                return GetValue(SECTION_General, KEY_MgFtpServerPassword, string.Empty);
            }
            set
            {
                SetValue(SECTION_General, KEY_MgFtpServerPassword, value.ToString());
            }
        }
        public bool MgEdiTestMode
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_MgEdiTestMode, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_MgEdiTestMode, value);
            }
        }

        /// <summary>
        /// Fallback argument is true, so this differs from the other Mg flags, such as
        /// MgEdiTestMode, which pass false.
        /// </summary>
        public bool MgUseSslForFtpUpload
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_MgUseSslForUpload, true);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_MgUseSslForUpload, value);
            }
        }
        /// <summary>
        /// Another of the flags whose fallback argument is true.
        /// </summary>
        public bool PalletisedProductOnlyForReporting
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_General_PalletisedProductOnlyForReporting, true);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_General_PalletisedProductOnlyForReporting, value);
            }
        }

        public string VendorNumber
        {
            get
            {
                return GetValue(SECTION_General, KEY_VendorNumber, string.Empty);
            }
            set
            {
                SetValue(SECTION_General, KEY_VendorNumber, value);
            }
        }

        public bool UsePdlDeliveryDocket
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UsePdlDeliveryDocket, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UsePdlDeliveryDocket, value);
            }
        }

        public bool UseFoodstuffsDeliveryDocket
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseFoodstuffsDeliveryDocket, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseFoodstuffsDeliveryDocket, value);
            }
        }
        /// <summary>
        /// The fallback argument is 0, while several id settings further down pass -1, so callers
        /// that test for an unset value must use the sentinel that matches each key.
        /// </summary>
        public int DefaultCrateHandlingUnitTypeId
        {
            get
            {
                return GetInteger(SECTION_General, KEY_DefaultCrateHandlingUnitType, 0);
            }
            set
            {
                SetInteger(SECTION_General, KEY_DefaultCrateHandlingUnitType, value);
            }
        }
        public bool UsePayments
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UsePayments, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UsePayments, value);
            }
        }

        public bool UsePackAlias
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UsePackAlias, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UsePackAlias, value);
            }
        }

        public bool UseWelrevanDocuments
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseWelrevanDocuments, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseWelrevanDocuments, value);
            }
        }

        public bool UseNzGapNumber
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseNzGapNumber, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseNzGapNumber, value);
            }
        }
        /// <summary>
        /// Bypasses GetBoolean and converts the KeyValue text with Conversions.ToBoolean. A missing
        /// row supplies "0", which reads as false, other numeric text reads as true when non-zero,
        /// "True" and "False" parse by name, and any other text throws InvalidCastException. The
        /// setter saves Conversions.ToString(value), which is "True" or "False".
        /// </summary>
        public bool EnableReturnToSupplierPackruns
        {
            get
            {
                return Conversions.ToBoolean(GetValue(SECTION_General, KEY_EnableReturnToSupplierPackruns, 0.ToString()));
            }
            set
            {
                SetValue(SECTION_General, KEY_EnableReturnToSupplierPackruns, Conversions.ToString(value));
            }
        }

        /// <summary>
        /// Saved as decimal text in KeyValue and parsed with Conversions.ToInteger. A missing row
        /// supplies "0", so the result is 0, but non-numeric text throws InvalidCastException
        /// rather than falling back.
        /// </summary>
        public int DefaultOrderTypeId
        {
            get
            {
                return Conversions.ToInteger(GetValue(SECTION_General, KEY_General_DefaultOrderTypeId, 0.ToString()));
            }
            set
            {
                SetValue(SECTION_General, KEY_General_DefaultOrderTypeId, value.ToString());
            }
        }
        public bool AllowImportFreightCosts
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_AllowImportFreightCosts, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_AllowImportFreightCosts, value);
            }
        }
        public bool PackoutReportBySize
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_PackoutReportBySize, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_PackoutReportBySize, value);
            }
        }
        public bool EnableReassignPacks
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableReassignPacks, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableReassignPacks, value);
            }
        }
        public bool UseProductTrends
        {
            get
            {
                return GetBoolean(SECTION_General, Key_UseProductTrends, false);
            }
            set
            {
                SetBoolean(SECTION_General, Key_UseProductTrends, value);
            }
        }
        /// <summary>
        /// Same text-and-Conversions pattern as DefaultOrderTypeId: absent reads as 0, and
        /// unparseable text throws instead of returning a default.
        /// </summary>
        public int DefaultGardeLinEntityTypeId
        {
            get
            {
                return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultGardeLinEntityTypeId, 0.ToString()));
            }
            set
            {
                SetValue(SECTION_General, KEY_DefaultGardeLinEntityTypeId, value.ToString());
            }
        }
        /// <summary>
        /// Follows the same rules as DefaultGardeLinEntityTypeId, stored in its own key.
        /// </summary>
        public int DefaultGardeLinMarketerId
        {
            get
            {
                return Conversions.ToInteger(GetValue(SECTION_General, KEY_DefaultGardeLinMarketerId, 0.ToString()));
            }
            set
            {
                SetValue(SECTION_General, KEY_DefaultGardeLinMarketerId, value.ToString());
            }
        }

        public bool AllowSundryCosts
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_AllowSundryCosts, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_AllowSundryCosts, value);
            }
        }

        public bool EnableCollaborativeMarketing
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_CM_EnableCollaborativeMarketing, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_CM_EnableCollaborativeMarketing, value);
            }
        }

        /// <summary>
        /// The setter calls value.ToString(), so a null assignment throws NullReferenceException
        /// before anything is saved.
        /// </summary>
        public string CM_WebserviceAddress
        {
            get
            {
                return GetValue(SECTION_General, KEY_CM_WebserviceAddress, string.Empty);
            }
            set
            {
                SetValue(SECTION_General, KEY_CM_WebserviceAddress, value.ToString());
            }
        }

        public string CM_KiwiPlusFilePath
        {
            get
            {
                return GetValue(SECTION_General, KEY_CM_KiwiPlusFilePath, string.Empty);
            }
            set
            {
                SetValue(SECTION_General, KEY_CM_KiwiPlusFilePath, value.ToString());
            }
        }

        /// <summary>
        /// Saved as text in XMLValue and parsed with the same four patterns as FormatDate, but
        /// inlined here with a different fallback. A missing row supplies "01/01/1900", which fails
        /// both timed patterns and parses under "M/d/yyyy" as 1 January 1900, and unreadable text
        /// also returns that date, whereas FormatDate returns 2099-12-31.
        /// </summary>
        public DateTime CM_LastPalletImportDate
        {
            get
            {
                DateTime tempDT;
                string dt=GetText(SECTION_General, KEY_CM_LastPalletImportDate,"01/01/1900");
                // The invariant culture's "tt" accepts only AM or PM, so text saved with dotted
                // designators would fail both timed patterns. It would then fall through to the
                // date-only patterns, which reject the trailing time, and end at the fallback.
                dt = dt.Replace("p.m.", "PM");
                dt = dt.Replace("a.m.", "AM");
                // Day-first is tried before month-first for timed text, so when both leading
                // numbers are 12 or less the text reads as day/month. Month-first is reached only
                // when day-first fails, for instance when the second number is 13 or more. Exact
                // parsing with DateTimeStyles.None also rejects leading or trailing spaces.
                if (DateTime.TryParseExact(dt, "d/M/yyyy h:mm:ss tt", System.Globalization.DateTimeFormatInfo.InvariantInfo, DateTimeStyles.None, out tempDT))
                {
                    return tempDT;
                }
                else if (DateTime.TryParseExact(dt, "M/d/yyyy h:mm:ss tt", System.Globalization.DateTimeFormatInfo.InvariantInfo, DateTimeStyles.None, out tempDT))
                {
                    return tempDT;
                }
                else if (DateTime.TryParseExact(dt, "M/d/yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo, DateTimeStyles.None, out tempDT))
                {
                    return tempDT;
                }
                else if (DateTime.TryParseExact(dt, "d/M/yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo, DateTimeStyles.None, out tempDT))
                {
                    return tempDT;
                }
                else
                    // really old date
                    return new DateTime(1900, 1, 1);
            }
            set
            {
                // Written through FormatDateText, so the saved text matches the first pattern the
                // getter tries and reads back to the second. Fractional seconds and the DateTime
                // kind are not kept, and the parsed value has an unspecified kind.
                SetText(SECTION_General, KEY_CM_LastPalletImportDate, FormatDateText(value));
            }
        }


        public string CM_Marketer
        {
            get
            {
                return GetValue(SECTION_General, KEY_CM_Marketer, string.Empty);
            }
            set
            {
                SetValue(SECTION_General, KEY_CM_Marketer, value.ToString());
            }
        }

        public int CM_PackrunChargeTypeId
        {
            get
            {
                return GetInteger(SECTION_General, KEY_CM_PackrunChargeTypeId, 0);
            }
            set
            {
                SetInteger(SECTION_General, KEY_CM_PackrunChargeTypeId, value);
            }
        }

        /// <summary>
        /// Read with GetInteger and a 0 fallback, unlike the Conversions-parsed ids above, whose
        /// unparseable text throws.
        /// </summary>
        public int CM_FacilityId
        {
            get
            {
                return GetInteger(SECTION_General, KEY_CM_FacilityId, 0);
            }
            set
            {
                SetInteger(SECTION_General, KEY_CM_FacilityId, value);
            }
        }

        public int CM_GraderId
        {
            get
            {
                return GetInteger(SECTION_General, KEY_CM_GraderId, 0);
            }
            set
            {
                SetInteger(SECTION_General, KEY_CM_GraderId, value);
            }
        }

        /// <summary>
        /// The transaction is optional. Whatever is passed, including null, is handed to every
        /// AppRegistry the accessors create, so when one is given, all reads and writes through
        /// this instance are built with it.
        /// </summary>
        public AppRegistryWraper(ISystemArguments sysArgs, DbTransaction transaction = null)
        {
            NewCommon(sysArgs, transaction);
        }

        /// <summary>
        /// Only stores the two arguments, without opening or reading anything, so the first
        /// database access happens on the first property get or set.
        /// </summary>
        private void NewCommon(ISystemArguments sysArgs, DbTransaction transaction)
        {
            mSysArgs = sysArgs;
            mDbTransaction = transaction;
        }

        /// <summary>
        /// Opens the row for section and key in a new AppRegistry and returns its KeyValue column.
        /// Any result other than Successful, not just a missing row, returns ifNull. A found row's
        /// KeyValue is returned as it stands, even when empty, so ifNull does not replace an empty
        /// stored value.
        /// </summary>
        public string GetValue(string sectionName, string key, string ifNull)
        {
            AppRegistry myAppRegistry = new AppRegistry(mSysArgs, mDbTransaction);
            if (myAppRegistry.OpenRecordByAppRegistryBranchNameKeyName(sectionName, key).Result == IMethodResult.MethodResultStatus.Successful)
            {
                return myAppRegistry.KeyValue;
            }
            return ifNull;
        }

        /// <summary>
        /// Update-or-insert by section and key. When the open does not succeed, for any reason, a
        /// new record is started and given the section and key before the value is set, and
        /// SaveRecord then stores it. A failed save is raised as a plain Exception carrying the
        /// record's error message, so property setters throw instead of quietly keeping the old
        /// value.
        /// </summary>
        public void SetValue(string sectionName, string key, string value)
        {
            AppRegistry myAppRegistry = new AppRegistry(mSysArgs, mDbTransaction);
            IMethodResult e = null;
            if (myAppRegistry.OpenRecordByAppRegistryBranchNameKeyName(sectionName, key).Result != IMethodResult.MethodResultStatus.Successful)
            {
                // Branch and key names are assigned only on the new-record path, so a found row
                // keeps its names and only its KeyValue changes.
                myAppRegistry.AddNew();
                myAppRegistry.AppRegistryBranchName = sectionName;
                myAppRegistry.KeyName = key;
            }
            myAppRegistry.KeyValue = value;
            e = myAppRegistry.SaveRecord();
            if (e.Result != IMethodResult.MethodResultStatus.Successful)
            {
                throw new Exception(e.ErrorMessage);
            }
        }

        /// <summary>
        /// Same lookup and fallback rules as GetValue but returns the XMLValue column. The two
        /// columns of one row are independent, so a setting must be read with the getter that
        /// matches the setter that wrote it.
        /// </summary>
        public string GetText(string sectionName, string key, string ifNull)
        {
            AppRegistry myAppRegistry = new AppRegistry(mSysArgs, mDbTransaction);
            if (myAppRegistry.OpenRecordByAppRegistryBranchNameKeyName(sectionName, key).Result == IMethodResult.MethodResultStatus.Successful)
            {
                return myAppRegistry.XMLValue;
            }
            return ifNull;
        }
        /// <summary>
        /// Mirrors SetValue, including the new-record path and the exception on a failed save, but
        /// assigns XMLValue only, leaving the KeyValue of an existing row untouched.
        /// </summary>
        public void SetText(string sectionName, string key, string value)
        {
            AppRegistry myAppRegistry = new AppRegistry(mSysArgs, mDbTransaction);
            IMethodResult e = null;
            if (myAppRegistry.OpenRecordByAppRegistryBranchNameKeyName(sectionName, key).Result != IMethodResult.MethodResultStatus.Successful)
            {
                myAppRegistry.AddNew();
                myAppRegistry.AppRegistryBranchName = sectionName;
                myAppRegistry.KeyName = key;
            }
            myAppRegistry.XMLValue = value;
            e = myAppRegistry.SaveRecord();
            if (e.Result != IMethodResult.MethodResultStatus.Successful)
            {
                throw new Exception(e.ErrorMessage);
            }
        }

        /// <summary>The text that FormatDate reads back first, whatever the culture.</summary>
        private static string FormatDateText(DateTime value)
        {
            // The invariant culture fixes the separator to "/" and the designator to AM or PM,
            // regardless of the machine's culture. Hours run from 1 to 12, so 14:07:09 is written
            // as 2:07:09 PM and midnight as 12:00:00 AM, with day and month written day-first
            // without leading zeros.
            return value.ToString("d/M/yyyy h:mm:ss tt", System.Globalization.DateTimeFormatInfo.InvariantInfo);
        }

        /// <summary>
        /// Parses registry text with the same designator rewrite and pattern order as
        /// CM_LastPalletImportDate's getter, but text matching none, including an empty string,
        /// returns 2099-12-31 at midnight. Callers pass GetText with fallback "31/12/2099". That
        /// text fails both timed patterns and "M/d/yyyy" (month 31), then parses under "d/M/yyyy"
        /// to the same date, so an absent key and unreadable text give the same result.
        /// </summary>
        public DateTime FormatDate(string dateString)
        {
            DateTime tempDT;
            tempDT = new DateTime();
            dateString = dateString.Replace("p.m.", "PM");
            dateString = dateString.Replace("a.m.", "AM");
            // The timed patterns come first, so text produced by FormatDateText matches on the
            // first attempt.
            if (DateTime.TryParseExact(dateString, "d/M/yyyy h:mm:ss tt", System.Globalization.DateTimeFormatInfo.InvariantInfo, DateTimeStyles.None, out tempDT))
            {
                return tempDT;
            }
            else if (DateTime.TryParseExact(dateString, "M/d/yyyy h:mm:ss tt", System.Globalization.DateTimeFormatInfo.InvariantInfo, DateTimeStyles.None, out tempDT))
            {
                return tempDT;
            }
            else if (DateTime.TryParseExact(dateString, "M/d/yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo, DateTimeStyles.None, out tempDT))
            {
                return tempDT;
            }
            else if (DateTime.TryParseExact(dateString, "d/M/yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo, DateTimeStyles.None, out tempDT))
            {
                return tempDT;
            }
            else
                return new DateTime(2099, 12, 31);
        }
        public bool PackrunV1
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_PackrunV1, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_PackrunV1, value);
            }
        }

        /// <summary>
        /// Fallback argument 0 through the base class's GetInteger.
        /// </summary>
        public int ProcessQueueServiceSeasonId
        {
            get
            {
                return GetInteger(SECTION_General, KEY_ProcessQueueServiceSeasonId, 0);
            }
            set
            {
                SetInteger(SECTION_General, KEY_ProcessQueueServiceSeasonId, value);
            }
        }

        public int PnlServiceSeasonId
        {
            get
            {
                return GetInteger(SECTION_General, KEY_PnlServiceSeasonId, 0);
            }
            set
            {
                SetInteger(SECTION_General, KEY_PnlServiceSeasonId, value);
            }
        }

        public bool CalculateProcessQueueViaService
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_CalculateProcessQueueViaService, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_CalculateProcessQueueViaService, value);
            }
        }
        /// <summary>
        /// Through FormatDate, a missing or unreadable value reads as 2099-12-31 at midnight.
        /// Values saved by the setter round-trip to the second.
        /// </summary>
        public DateTime ProcessQueueServiceSendTime
        {
            get
            {

                return FormatDate(GetText(SECTION_General, KEY_ProcessQueueServiceSendTime, "31/12/2099"));

            }
            set
            {
                SetText(SECTION_General, KEY_ProcessQueueServiceSendTime, FormatDateText(value));
            }
        }
        public bool ShowPalletCardReprintConfirmation
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_ShowPalletCardReprintConfirmation, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_ShowPalletCardReprintConfirmation, value);
            }
        }

        /// <summary>
        /// Fallback argument is -1 rather than 0.
        /// </summary>
        public int DefaultIntendedRunTypeId
        {
            get
            {
                return GetInteger(SECTION_General, KEY_DefaultIntendedRunTypeId, -1);
            }
            set
            {
                SetInteger(SECTION_General, KEY_DefaultIntendedRunTypeId, value);
            }
        }

        /// <summary>
        /// Unlike CM_LastPalletImportDate, whose absent value reads as 1900, this last-run time
        /// reads as the far-future 2099 date when absent. As a result, the current time minus this
        /// value is negative, not large, until a real run time is saved.
        /// </summary>
        public DateTime InstoreProductSummaryCalculatorLastRun
        {
            get
            {

                return FormatDate(GetText(SECTION_General, KEY_InstoreProductSummaryCalculatorLastRun, "31/12/2099"));

            }
            set
            {
                SetText(SECTION_General, KEY_InstoreProductSummaryCalculatorLastRun, FormatDateText(value));
            }
        }


        public bool TrackPackagingByBatchAndLocation
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_TrackPackagingByBatchAndLocation, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_TrackPackagingByBatchAndLocation, value);
            }
        }

        public bool AllowOverlappingPricingPeriods
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_AllowOverlappingPricingPeriods, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_AllowOverlappingPricingPeriods, value);
            }
        }


        /// <summary>
        /// Persisted in the registry table rather than held in memory, and each get re-reads the
        /// row. The flag is therefore seen by any reader of the same row and stays set until false
        /// is written.
        /// </summary>
        public bool StoredCostCalculationInProgress
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_StoredCostCalculationInProgress, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_StoredCostCalculationInProgress, value);
            }
        }

        /// <summary>
        /// Fallback argument is -1, and the credit and debit format ids below pass -1 as well.
        /// </summary>
        public int DefaultSalesInvoiceCustomFileFormatId
        {
            get
            {
                return GetInteger(SECTION_General, KEY_DefaultSalesInvoiceCustomFileFormatId, -1);
            }
            set
            {
                SetInteger(SECTION_General, KEY_DefaultSalesInvoiceCustomFileFormatId, value);
            }
        }
        public int DefaultCreditInvoiceCustomFileFormatId
        {
            get
            {
                return GetInteger(SECTION_General, KEY_DefaultCreditInvoiceCustomFileFormatId, -1);
            }
            set
            {
                SetInteger(SECTION_General, KEY_DefaultCreditInvoiceCustomFileFormatId, value);
            }
        }
        public int DefaultDebitInvoiceCustomFileFormatId
        {
            get
            {
                return GetInteger(SECTION_General, KEY_DefaultDebitInvoiceCustomFileFormatId, -1);
            }
            set
            {
                SetInteger(SECTION_General, KEY_DefaultDebitInvoiceCustomFileFormatId, value);
            }
        }

        /// <summary>
        /// Fallback argument is 2.
        /// </summary>
        public int PaymentPricingDecimalPoints
        {
            get
            {
                return GetInteger(SECTION_General, KEY_PaymentPricingDecimalPoints, 2);
            }
            set
            {
                SetInteger(SECTION_General, KEY_PaymentPricingDecimalPoints, value);
            }
        }

        /// <summary>
        /// Determines if stored costs will be used or calculated for the payment/receipting module. When true  stored PRODUCT, PALLET and PACKAGE prices and costs will be used to calculate prices and costs when receipting pallets.
        /// </summary>
        public bool UseStoredCosts
        {
            get
            {
                // Passes true as the fallback argument, so the stored-cost path described above is
                // the starting position.
                return GetBoolean(SECTION_General, KEY_UseStoredCosts, true);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseStoredCosts, value);
            }
        }

        public bool EnablePlantingUpdate
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnablePlantingUpdate, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnablePlantingUpdate, value);
            }
        }

        public bool CalculateStoredCostsViaService
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_CalculateStoredCostsViaService, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_CalculateStoredCostsViaService, value);
            }
        }

        /// <summary>
        /// Same date handling as ProcessQueueServiceSendTime: FormatDateText on write, FormatDate
        /// with the 2099 fallback on read.
        /// </summary>
        public DateTime StoredCostServiceCalculationTime
        {
            get
            {

                return FormatDate(GetText(SECTION_General, KEY_StoredCostServiceCalculationTime, "31/12/2099"));

            }
            set
            {
                SetText(SECTION_General, KEY_StoredCostServiceCalculationTime, FormatDateText(value));
            }
        }
        public bool CalculateOperationalCostsViaService
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_CalculateOperationalCostsViaService, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_CalculateOperationalCostsViaService, value);
            }
        }
        /// <summary>
        /// Fallback argument 0 through GetInteger.
        /// </summary>
        public int OperationalCostsDaysBackToCalculate
        {
            get
            {
                return GetInteger(SECTION_General, KEY_OperationalCostsDaysBackToCalculate, 0);
            }
            set
            {
                SetInteger(SECTION_General, KEY_OperationalCostsDaysBackToCalculate, value);
            }
        }
        public int DefaultInwardsReceiptTransportCompanyId
        {
            get
            {
                return GetInteger(SECTION_General, KEY_DefaultInwardsReceiptTransportCompanyId, -1);
            }
            set
            {
                SetInteger(SECTION_General, KEY_DefaultInwardsReceiptTransportCompanyId, value);
            }
        }
        public bool EnablePalletIndicatorsOnOrderLines
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnablePalletIndicatorsOnOrderLines, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnablePalletIndicatorsOnOrderLines, value);
            }
        }


        public bool UsePaymentAccounts
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UsePaymentAccounts, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UsePaymentAccounts, value);
            }
        }
        /// <summary>
        /// Fallback argument is -1, matching the other custom file format ids.
        /// </summary>
        public int DefaultPurchaseOrderCustomFileFormat
        {
            get
            {
                return GetInteger(SECTION_General, KEY_DefaultPurchaseOrderCustomFileFormat, -1);
            }
            set
            {
                SetInteger(SECTION_General, KEY_DefaultPurchaseOrderCustomFileFormat, value);
            }
        }

        public bool ShowDespatchAccountSummaries
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_ShowDespatchAccountSummaries, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_ShowDespatchAccountSummaries, value);
            }
        }

        public bool SendInwardsReceiptsTippedHistory
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_SendInwardsReceiptsTippedHistory, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_SendInwardsReceiptsTippedHistory, value);
            }
        }

        public bool ExportOperationalCosts
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_ExportOperationalCosts, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_ExportOperationalCosts, value);
            }
        }

        public int DefaultPackagingPurchaseOrderCustomFileFormat
        {
            get
            {
                return GetInteger(SECTION_General, KEY_DefaultPackagingPurchaseOrderCustomFileFormat, -1);
            }
            set
            {
                SetInteger(SECTION_General, KEY_DefaultPackagingPurchaseOrderCustomFileFormat, value);
            }
        }

        public int DefaultDeliveryMethodForOperationalCosts
        {
            get
            {
                return GetInteger(SECTION_General, KEY_DefaultDeliveryMethodForOperationalCosts, -1);
            }
            set
            {
                SetInteger(SECTION_General, KEY_DefaultDeliveryMethodForOperationalCosts, value);
            }
        }

        /// <summary>
        /// Fallback argument is 1. Reading and writing are two separate registry round trips, each
        /// through a new AppRegistry, so a caller that reads the number and then stores the next
        /// one performs two independent steps. Those steps are linked only by the transaction given
        /// to the constructor, if any.
        /// </summary>
        public int NextMasterPurchaseOrderNumber
        {
            get
            {
                return GetInteger(SECTION_General, KEY_NextMasterPurchaseOrderNumber, 1);
            }
            set
            {
                SetInteger(SECTION_General, KEY_NextMasterPurchaseOrderNumber, value);
            }
        }

        public int DefaultCustomFileFormatForOperationalCosts
        {
            get
            {
                return GetInteger(SECTION_General, KEY_DefaultCustomFileFormatForOperationalCosts, -1);
            }
            set
            {
                SetInteger(SECTION_General, KEY_DefaultCustomFileFormatForOperationalCosts, value);
            }
        }

        public bool EnableLinkedVariety
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_EnableLinkedVariety, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_EnableLinkedVariety, value);
            }
        }

        public bool UseFairTrade
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseFairTrade, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseFairTrade, value);
            }
        }
        /// <summary>
        /// Determines whether to use Lot Numbers 
        /// </summary>
        public bool UseLotNumber
        {
            get
            {
                return GetBoolean(SECTION_General, KEY_UseLotNumber, false);
            }
            set
            {
                SetBoolean(SECTION_General, KEY_UseLotNumber, value);
            }
        }

        /// <summary>
        /// Fallback argument is 0, while DefaultDeliveryMethodForOperationalCosts above passes -1.
        /// </summary>
        public int PayrollDeliveryMethodId
        {
            get
            {
                return GetInteger(SECTION_General, KEY_PayrollDeliveryMethodId, 0);
            }
            set
            {
                SetInteger(SECTION_General, KEY_PayrollDeliveryMethodId, value);
            }
        }
        /// <summary>
        /// These compact accessors follow the same rules as the expanded ones above, with flags and
        /// integers going through the base class helpers.
        /// </summary>
        public bool ImportPalletCondition { get { return GetBoolean(SECTION_General, KEY_ImportPalletCondition, false); } set { SetBoolean(SECTION_General, KEY_ImportPalletCondition, value); } }
        public int ImportPalletConditionPalletIndicatorType { get { return GetInteger(SECTION_General, KEY_ImportPalletConditionIndicatorType, 0); } set { SetInteger(SECTION_General, KEY_ImportPalletConditionIndicatorType, value); } }
        /// <summary>
        /// Kept in the XMLValue column through GetText/SetText, and an absent row reads as an empty
        /// string.
        /// </summary>
        public string ImportPalletConditionViewName { get { return GetText(SECTION_General, KEY_ImportPalletConditionViewName, string.Empty); } set { SetText(SECTION_General, KEY_ImportPalletConditionViewName, value); } }
        public bool EnableManualPoolAssignment { get { return GetBoolean(SECTION_General, KEY_EnableManualPoolAssignment, false); } set { SetBoolean(SECTION_General, KEY_EnableManualPoolAssignment, value); } }
        public bool PayByPackrun { get { return GetBoolean(SECTION_General, KEY_PayByPackrun, false); } set { SetBoolean(SECTION_General, KEY_PayByPackrun, value); } }
        public bool ImportSupplyPlanFromFreshInsights { get { return GetBoolean(SECTION_General, KEY_ImportSupplyPlanFromFreshInsights, false); } set { SetBoolean(SECTION_General, KEY_ImportSupplyPlanFromFreshInsights, value); } }
        public string SupplyPlanImportView { get { return GetText(SECTION_General, KEY_SupplyPlanImportView, string.Empty); } set { SetText(SECTION_General, KEY_SupplyPlanImportView, value); } }
        /// <summary>
        /// Also stored in XMLValue, so it must be written with SetText to be seen here, and a
        /// missing row reads as an empty string.
        /// </summary>
        public string SupplyPlanImportConnectionString { get { return GetText(SECTION_General, KEY_SupplyPlanImportConnectionString, string.Empty); } set { SetText(SECTION_General, KEY_SupplyPlanImportConnectionString, value); } }
        public bool EnableOperationalCostsOnPackrun { get { return GetBoolean(SECTION_General, KEY_EnableOperationalCostsOnPackrun, false); } set { SetBoolean(SECTION_General, KEY_EnableOperationalCostsOnPackrun, value); } }
        public bool VendorOnOperationalCosts { get { return GetBoolean(SECTION_General, KEY_VendorOnOperationalCosts, false); } set { SetBoolean(SECTION_General, KEY_VendorOnOperationalCosts, value); } }
        public bool SetReceiptedTime { get { return GetBoolean(SECTION_General, KEY_SetReceiptedTime, false); } set { SetBoolean(SECTION_General, KEY_SetReceiptedTime, value); } }
        public bool ShowKgsOnLocalConNote { get { return GetBoolean(SECTION_General, KEY_ShowKgsOnLocalConNote, false); } set { SetBoolean(SECTION_General, KEY_ShowKgsOnLocalConNote, value); } }
        public bool ProductionAreaOnPackrun { get { return GetBoolean(SECTION_General, KEY_ProductionAreaOnPackrun, false); } set { SetBoolean(SECTION_General, KEY_ProductionAreaOnPackrun, value); } }
        public bool PreventReceiptAfterPurchaseOrder { get { return GetBoolean(SECTION_General, KEY_PreventReceiptAfterPurchaseOrder, false); } set { SetBoolean(SECTION_General, KEY_PreventReceiptAfterPurchaseOrder, value); } }
        public bool DefaultSupplierBreakdown { get { return GetBoolean(SECTION_General, KEY_DefaultSupplierBreakdown, false); } set { SetBoolean(SECTION_General, KEY_DefaultSupplierBreakdown, value); } }
        public bool AllowProductAttributeChanges { get { return GetBoolean(SECTION_General, KEY_AllowProductAttributeChanges, false); } set { SetBoolean(SECTION_General, KEY_AllowProductAttributeChanges, value); } }
        public bool EnableTrader { get { return GetBoolean(SECTION_General, KEY_EnableTrader, false); } set { SetBoolean(SECTION_General, KEY_EnableTrader, value); } }
        public bool EnableSalesForecasting { get { return GetBoolean(SECTION_General, KEY_EnableSalesForecasting, false); } set { SetBoolean(SECTION_General, KEY_EnableSalesForecasting, value); } }
        /// <summary>
        /// Fallback argument is true, unlike the surrounding compact flags.
        /// </summary>
        public bool GroupInwardsReceiptPalletsByBatch { get { return GetBoolean(SECTION_General, KEY_GroupInwardsReceiptPalletsByBatch, true); } set { SetBoolean(SECTION_General, KEY_GroupInwardsReceiptPalletsByBatch, value); } }
        /// <summary>
        /// Uses the KeyValue column, and the setter passes the value as given without a ToString
        /// call.
        /// </summary>
        public string MyobARInvoiceProductCode { get { return GetValue(SECTION_General, KEY_MyobARInvoiceProductCode,string.Empty); } set { SetValue(SECTION_General, KEY_MyobARInvoiceProductCode, value); } }
        public bool MyobARConsolidateInvoiceData { get { return GetBoolean(SECTION_General, KEY_MyobARConsolidateInvoiceData, false); } set { SetBoolean(SECTION_General, KEY_MyobARConsolidateInvoiceData, value); } }
        public bool SendPurchaseOrderNotification
        {
            // Fallback argument false, read and written through the base class's boolean helpers
            // like the other flags.
            get { return GetBoolean(SECTION_General, KEY_SendPurchaseOrderNotification, false); }
            set { SetBoolean(SECTION_General, KEY_SendPurchaseOrderNotification, value); }
        }
    }
}
