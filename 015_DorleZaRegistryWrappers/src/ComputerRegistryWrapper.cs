/*
 * Gives typed access to one computer's settings in the application's ComputerRegistry store, where
 * each value is addressed by computer name, section and key. Each property getter reads a string
 * through GetValue with a default and converts it with the Visual Basic Conversions helpers. Each
 * setter writes the value's string form through SetValue. The label and temp pallet card printer
 * names are also held in static fields shared by every instance, tagged with the computer they
 * were read for. Setting one of the four MAF worker flags to true also runs a direct SQL update
 * that sets that key to 'False' for every other computer.
 */
using System;

using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using DorleZa.Interfaces;
using Microsoft.Practices.EnterpriseLibrary.Data;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Torvovia.Core;
using Torvovia.Interfaces;

namespace DorleZa.RegistryWrappers
{
    /// <summary>
    /// Reads and writes go to whatever CurrentComputerName holds at the time, so one instance can
    /// be pointed at another computer's settings by changing that property.
    /// </summary>
    public class ComputerRegistryWrapper
    {
        /// <summary>
        /// Empties both printer name caches, so the next getter call reloads from the store. The
        /// computer name tags are left as they are, because an empty cached value alone forces a
        /// reload.
        /// </summary>
        public static void ClearCache()
        {
            szTempPalletCardPrinterName_Cache = "";
            szLabelPrinterName_Cache = "";
        }

        /// <summary>
        /// Section names form the middle level of each lookup. PrinterSetup holds printer and
        /// packing flags, and General holds the rest.
        /// </summary>
        const string SECTION_PrinterSetup = "PrinterSetup";
        const string SECTION_General = "General";

        /// <summary>
        /// Application object that supplies both the ComputerRegistry store and the database used
        /// by DisableMafSettingForOtherComputers. The constructor rejects null, so it is always
        /// set.
        /// </summary>
        private ISeltaRenApplication mRadApp;
        /// <summary>
        /// Computer name used as the first part of every lookup. The constructors never leave it
        /// null or empty, but the CurrentComputerName setter can.
        /// </summary>
        private string mCurrentComputerName;
        /// <summary>
        /// An absent value reads as 0. Stored text that Conversions.ToInteger cannot parse makes
        /// the getter throw rather than fall back to the default.
        /// </summary>
        public int MAFPalletTimer
        {
            get
            {
                return Conversions.ToInteger(this.GetValue(SECTION_General, KEY_MAFPalletTimer, 0.ToString()));
            }
            set
            {
                this.SetValue(SECTION_General, KEY_MAFPalletTimer, value.ToString());
            }
        }
        public int MAFPresizedTimer
        {
            get
            {
                return Conversions.ToInteger(this.GetValue(SECTION_General, KEY_MAFPresizedTimer, 0.ToString()));
            }
            set
            {
                this.SetValue(SECTION_General, KEY_MAFPresizedTimer, value.ToString());
            }
        }
        public int MAFTippingTimer
        {
            get
            {
                return Conversions.ToInteger(this.GetValue(SECTION_General, KEY_MAFTippingTimer, 0.ToString()));
            }
            set
            {
                this.SetValue(SECTION_General, KEY_MAFTippingTimer, value.ToString());
            }
        }
        public int MAFDowngradeTimer
        {
            get
            {
                return Conversions.ToInteger(this.GetValue(SECTION_General, KEY_MAFDowngradeTimer, 0.ToString()));
            }
            set
            {
                this.SetValue(SECTION_General, KEY_MAFDowngradeTimer, value.ToString());
            }
        }
        /// <summary>
        /// Conversions.ToBoolean reads the "True" and "False" text written by the setter. An absent
        /// value reads as false.
        /// </summary>
        public bool MAFDowngradeWorkerEnabled
        {
            get
            {
                return Conversions.ToBoolean(this.GetValue(SECTION_General, KEY_MAFDowngradeWorkerEnabled, false.ToString()));
            }
            // The value is written for this computer before other computers are cleared. Setting
            // false changes only this computer's row.
            set
            {
                this.SetValue(SECTION_General, KEY_MAFDowngradeWorkerEnabled, value.ToString());
                if (value)
                {
                    this.DisableMafSettingForOtherComputers(KEY_MAFDowngradeWorkerEnabled);
                }
            }
        }
        public bool MAFTippingWorkerEnabled
        {
            get
            {
                return Conversions.ToBoolean(this.GetValue(SECTION_General, KEY_MAFTippingWorkerEnabled, false.ToString()));
            }
            set
            {
                this.SetValue(SECTION_General, KEY_MAFTippingWorkerEnabled, value.ToString());
                if (value)
                {
                    this.DisableMafSettingForOtherComputers(KEY_MAFTippingWorkerEnabled);
                }
            }
        }
        public bool MAFPresizedWorkerEnabled
        {
            get
            {
                return Conversions.ToBoolean(this.GetValue(SECTION_General, KEY_MAFPresizedWorkerEnabled, false.ToString()));
            }
            set
            {
                this.SetValue(SECTION_General, KEY_MAFPresizedWorkerEnabled, value.ToString());
                if (value)
                {
                    this.DisableMafSettingForOtherComputers(KEY_MAFPresizedWorkerEnabled);
                }
            }
        }
        public bool MAFPalletWorkerEnabled
        {
            get
            {
                return Conversions.ToBoolean(this.GetValue(SECTION_General, KEY_MAFPalletWorkerEnabled, false.ToString()));
            }
            set
            {
                this.SetValue(SECTION_General, KEY_MAFPalletWorkerEnabled, value.ToString());
                if (value)
                {
                    this.DisableMafSettingForOtherComputers(KEY_MAFPalletWorkerEnabled);
                }
            }
        }
        /// <summary>
        /// An absent value reads as -1, not 0 as for the other integer settings.
        /// </summary>
        public int ScaleTipGraderId
        {
            get
            {
                return Conversions.ToInteger(this.GetValue(SECTION_General, KEY_ScaleTipGraderId, (-1).ToString()));
            }
            set
            {
                this.SetValue(SECTION_General, KEY_ScaleTipGraderId, value.ToString());
            }
        }
        private const string KEY_ScaleTipGraderId = "ScaleTipGraderId";
        /// <summary>
        /// Address and port come back exactly as stored, without validation. The port stays a
        /// string, defaulting to "9100".
        /// </summary>
        public string BatchPrintServiceIpAddress
        {
            get
            {
                return this.GetValue(SECTION_General, KEY_BatchPrintServiceIpAddress, "127.0.0.1");
            }
            set
            {
                this.SetValue(SECTION_General, KEY_BatchPrintServiceIpAddress, value);
            }
        }
        public string BatchPrintServicePort
        {
            get
            {
                return this.GetValue(SECTION_General, KEY_BatchPrintServicePort, "9100");
            }
            set
            {
                this.SetValue(SECTION_General, KEY_BatchPrintServicePort, value);
            }
        }
        public int OnlineGraderAutoRefreshSeconds
        {
            get
            {
                return Conversions.ToInteger(this.GetValue(SECTION_General, KEY_OnlineGraderAutoRefreshSeconds, 10.ToString()));
            }
            set
            {
                this.SetValue(SECTION_General, KEY_OnlineGraderAutoRefreshSeconds, value.ToString());
            }
        }
        /// <summary>
        /// The default Strings.Trim("1") is just "1", so an absent value reads as one label.
        /// </summary>
        public int TcpIpMultiLabelCount
        {
            get
            {
                return Conversions.ToInteger(this.GetValue(SECTION_General, KEY_TcpIpMultiLabelCount, Strings.Trim("1")));
            }
            set
            {
                this.SetValue(SECTION_General, KEY_TcpIpMultiLabelCount, value.ToString());
            }
        }
        public int TcpIpSpecialLabelFormatId
        {
            get
            {
                return Conversions.ToInteger(this.GetValue(SECTION_General, KEY_TcpIpSpecialLabelFormatId, 5.ToString()));
            }
            set
            {
                this.SetValue(SECTION_General, KEY_TcpIpSpecialLabelFormatId, value.ToString());
            }
        }
        /// <summary>
        /// Stored under PrinterSetup, not General, so it is a separate key from the timer and
        /// worker settings even though the store is shared.
        /// </summary>
        public bool CanPackOnline
        {
            get
            {
                return Conversions.ToBoolean(this.GetValue(SECTION_PrinterSetup, KEY_CanPackOnline, false.ToString()));
            }
            set
            {
                this.SetValue(SECTION_PrinterSetup, KEY_CanPackOnline, value.ToString());
            }
        }
        public bool EnableSyncLockForOnlinePackCreation
        {
            get
            {
                return Conversions.ToBoolean(this.GetValue(SECTION_PrinterSetup, KEY_EnableSyncLockForOnlinePackCreation, false.ToString()));
            }
            set
            {
                this.SetValue(SECTION_PrinterSetup, KEY_EnableSyncLockForOnlinePackCreation, value.ToString());
            }
        }
        public int DefaultHardwarePeripheralId
        {
            get
            {
                return Conversions.ToInteger(this.GetValue(SECTION_General, KEY_DefaultHardwarePeripheralId, "0"));
            }
            set
            {
                this.SetValue(SECTION_General, KEY_DefaultHardwarePeripheralId, value.ToString());
            }
        }
        /// <summary>
        /// Static, so every instance in the process shares this cache. The companion field records
        /// which computer the cached name was read for.
        /// </summary>
        private static string szTempPalletCardPrinterName_Cache;
        private static string szTempPalletCardPrinterName_CacheComputerName;
        public string TempPalletCardPrinterName
        {
            get
            {
                // Reloads when the cache is empty or was filled for a different computer. For
                // example, an instance for PC1 caches "P1", then an instance for PC2 reads: the
                // names differ, so PC2's value is loaded and replaces it, and PC1's next read
                // reloads again. An empty stored name is never held as cached, so a computer
                // without this printer reads the store on every get.
                if (string.IsNullOrEmpty(szTempPalletCardPrinterName_Cache) | szTempPalletCardPrinterName_Cache == null | szTempPalletCardPrinterName_CacheComputerName != this.CurrentComputerName)
                {
                    szTempPalletCardPrinterName_Cache = this.GetValue(SECTION_PrinterSetup, KEY_PrinterSetup_TempPalletCardName, "");
                    szTempPalletCardPrinterName_CacheComputerName = this.CurrentComputerName;
                }
                return szTempPalletCardPrinterName_Cache;
            }
            set
            {
                // The store is written before the cache is updated. Later reads for the same
                // computer then return the new name without a lookup.
                this.SetValue(SECTION_PrinterSetup, KEY_PrinterSetup_TempPalletCardName, value);
                szTempPalletCardPrinterName_Cache = value;
                szTempPalletCardPrinterName_CacheComputerName = this.CurrentComputerName;
            }
        }

        private const string KEY_PrinterSetup_TempPalletCardName = "TempPalletCard";
        private static string szLabelPrinterName_Cache;
        private static string szLabelPrinterName_CacheComputerName;

        public string LabelPrinterName
        {
            get
            {
                // Same reload rule as the temp pallet card printer. The name is reloaded when the
                // cache is empty or was read for a different computer.
                if (string.IsNullOrEmpty(szLabelPrinterName_Cache) | szLabelPrinterName_Cache == null | szLabelPrinterName_CacheComputerName != this.CurrentComputerName)
                {
                    szLabelPrinterName_Cache = this.GetValue(SECTION_PrinterSetup, KEY_PrinterSetup_LabelPrinterName, "");
                    szLabelPrinterName_CacheComputerName = this.CurrentComputerName;
                }
                return szLabelPrinterName_Cache;
            }
            set
            {
                // Writes the store first, then caches the value under the current computer name.
                this.SetValue(SECTION_PrinterSetup, KEY_PrinterSetup_LabelPrinterName, value);
                szLabelPrinterName_Cache = value;
                szLabelPrinterName_CacheComputerName = this.CurrentComputerName;
            }
        }

        const string KEY_PrinterSetup_LabelPrinterName = "LabelPrinterName";
        public bool CanPrintLabels
        {
            get
            {
                return Conversions.ToBoolean(this.GetValue(SECTION_PrinterSetup, KEY_PrinterSetup_CanPrintLabels, false.ToString()));
            }
            set
            {
                this.SetValue(SECTION_PrinterSetup, KEY_PrinterSetup_CanPrintLabels, value.ToString());
            }
        }

        const string KEY_PrinterSetup_CanPrintLabels = "CanPrintLabels";
        /// <summary>
        /// Stored under the short key "isplc" in PrinterSetup. An absent value reads as false.
        /// </summary>
        public bool ISPLCMachine
        {
            get
            {
                return Conversions.ToBoolean(this.GetValue(SECTION_PrinterSetup, KEY_IS_PLC_MACHINE, false.ToString()));
            }
            set
            {
                this.SetValue(SECTION_PrinterSetup, KEY_IS_PLC_MACHINE, value.ToString());
            }
        }

        // ScanPal Com Port
        public int ScanPalPort
        {
            // The default "1" is used when no port number has been stored for this computer.
            get
            {
                return Conversions.ToInteger(this.GetValue(SECTION_General, KEY_ScanPalPort, Strings.Trim("1")));
            }
            set
            {
                this.SetValue(SECTION_General, KEY_ScanPalPort, value.ToString());
            }
        }
        const string KEY_ScanPalPort = "ScanPalPort";
        const string KEY_PrintingStation = "PrintingStation";
        const string KEY_IS_PLC_MACHINE = "isplc";
        const string KEY_OnlyShowPackJobsForPcPrintingStation = "OnlyShowPackJobsForPcPrintingStation";
        /// <summary>
        /// An absent value reads as station 0.
        /// </summary>
        public int PCPrintingStation
        {
            get
            {
                return Conversions.ToInteger(this.GetValue(SECTION_General, KEY_PrintingStation, Strings.Trim("0")));
            }
            set
            {
                this.SetValue(SECTION_General, KEY_PrintingStation, value.ToString());
            }
        }

        public bool OnlyShowPackJobsForPcPrintStation
        {
            get
            {
                // The default "0" is read by Conversions.ToBoolean as false. The setter writes
                // "True" or "False", so stored values and the default use different text forms.
                return Conversions.ToBoolean(this.GetValue(SECTION_PrinterSetup, KEY_OnlyShowPackJobsForPcPrintingStation, Strings.Trim(0.ToString())));
            }
            set
            {
                this.SetValue(SECTION_PrinterSetup, KEY_OnlyShowPackJobsForPcPrintingStation, value.ToString());
            }
        }
        const string KEY_EvdaNiaIpAddress = "EvdaNiaIpAddress";
        const string KEY_EvdaNiaPort = "EvdaNiaPort";
        const string KEY_DefaultHardwarePeripheralId = "DefaultHardwarePeripheralId";
        const string KEY_CanPackOnline = "CanPackOnline";
        const string KEY_EnableSyncLockForOnlinePackCreation = "EnableSyncLockForOnlinePackCreation";
        const string KEY_TcpIpMultiLabelCount = "TcpIpMultiLabelCount";
        const string KEY_TcpIpSpecialLabelFormatId = "TcpIpSpecialLabelFormatId";
        const string KEY_OnlineGraderAutoRefreshSeconds = "OnlineGraderAutoRefreshSeconds";
        const string KEY_BatchPrintServiceIpAddress = "BatchPrintServiceIpAddress";
        const string KEY_BatchPrintServicePort = "BatchPrintServicePort";
        const string KEY_MAFPalletWorkerEnabled = "MAFPalletWorkerEnabled";
        const string KEY_MAFPresizedWorkerEnabled = "MAFPresizedWorkerEnabled";
        const string KEY_MAFTippingWorkerEnabled = "MAFTippingWorkerEnabled";
        const string KEY_MAFDowngradeWorkerEnabled = "MAFDowngradeWorkerEnabled";
        const string KEY_MAFPalletTimer = "MAFPalletTimer";
        const string KEY_MAFPresizedTimer = "MAFPresizedTimer";
        const string KEY_MAFTippingTimer = "MAFTippingTimer";
        const string KEY_MAFDowngradeTimer = "MAFDowngradeTimer";
        public string EvdaNiaIpAddress
        {
            get
            {
                return this.GetValue(SECTION_General, KEY_EvdaNiaIpAddress, "127.0.0.1");
            }
            set
            {
                this.SetValue(SECTION_General, KEY_EvdaNiaIpAddress, value);
            }
        }

        public string EvdaNiaPort
        {
            get
            {
                return this.GetValue(SECTION_General, KEY_EvdaNiaPort, "9100");
            }
            set
            {
                this.SetValue(SECTION_General, KEY_EvdaNiaPort, value);
            }
        }
        /// <summary>
        /// Uses this machine's name. Equivalent to passing null or an empty name to the other
        /// constructor.
        /// </summary>
        public ComputerRegistryWrapper(ISeltaRenApplication radApp) : this(radApp, System.Environment.MachineName)
        {
        }

        /// <summary>
        /// A null radApp throws ArgumentNullException. A null or empty computer name falls back to
        /// Environment.MachineName.
        /// </summary>
        public ComputerRegistryWrapper(ISeltaRenApplication radApp, string currentComputerName)
        {
            if (radApp == null)
                throw new ArgumentNullException("radApp");

            this.mRadApp = radApp;

            this.mCurrentComputerName = currentComputerName;

            if (string.IsNullOrEmpty(this.mCurrentComputerName))
            {
                this.mCurrentComputerName = System.Environment.MachineName;
            }
        }

        /// <summary>
        /// Forwards to the store with the current computer name. ifNull is passed through as the
        /// fallback the store is given for a missing value.
        /// </summary>
        public string GetValue(string sectionName, string key, string ifNull)
        {
            return this.mRadApp.ComputerRegistry.GetValue(this.CurrentComputerName, sectionName, key, ifNull);
        }

        /// <summary>
        /// Writes under the current computer name. Changes made here do not touch the static
        /// printer caches; only the printer name setters update those.
        /// </summary>
        public void SetValue(string sectionName, string key, string value)
        {
            this.mRadApp.ComputerRegistry.SetValue(this.CurrentComputerName, sectionName, key, value);
        }


        /// <summary>
        /// Unlike the constructor, the setter applies no fallback, so null or empty is passed
        /// straight to the store. The printer caches compare against this value to decide whether
        /// to reload.
        /// </summary>
        public string CurrentComputerName
        {
            get { return this.mCurrentComputerName; }
            set { this.mCurrentComputerName = value; }
        }

        /// <summary>
        /// Opens its own connection from SysArgs.Db and casts it to SqlConnection, so this needs a
        /// SQL Server provider. Every exception, including a failed cast, open or update, is caught
        /// and dropped. The property setter therefore completes even when other computers' rows
        /// were not changed.
        /// </summary>
        private void DisableMafSettingForOtherComputers(string key)
        {
            try
            {
                // The WHERE clause does not filter on section, so rows with this key name are set
                // to 'False' in every section for other computers.
                string cmdText = "UPDATE [Core].[ComputerRegistry] SET [KeyValue] = 'False' WHERE [KeyName] = @KeyName";
                cmdText += " AND [ComputerName] <> @ComputerName";
                using (DbConnection cn = this.mRadApp.SysArgs.Db.CreateConnection())
                {
                    cn.Open();

                    var cmd = new SqlCommand(cmdText, (SqlConnection)cn);
                    // A null key or computer name is sent as an empty string, not as DBNull.
                    cmd.Parameters.AddWithValue("@KeyName", key ?? string.Empty);
                    cmd.Parameters.AddWithValue("@ComputerName", this.CurrentComputerName ?? string.Empty);
                    // Only existing rows are changed. A computer with no row for this key gets
                    // none created, and its getter falls back to the default false.
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception)
            {
            }
        }
    }
}
