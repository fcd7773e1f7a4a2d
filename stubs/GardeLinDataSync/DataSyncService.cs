// Stands in for the GardeLin data sync WCF service (contract IGardeLinDataSync, BasicHttpBinding without security, as
// 010's GardeLinMasterDataExport and DispatchDataSync and 011's GardeLinMasterDataProvider and SalesOrderDetailsImport
// reach it at AppRegistry's GardeLinWebService), written from those callers:
//   ImportMasterData(importData)          keeps the master data sent (rows merged into the kept MasterDataSet), true;
//   GetGardeLinMasterData(tablesToFetch)  answers the kept rows of those tables (false and a message for a table the
//                                         MasterDataSet does not have);
//   SyncData(dataSource)                  keeps the dispatch data sent (merged into the kept DataSyncDataSet), true;
//   GetDispatchAddresses(dispatchId)      the address columns of the kept row whose DispatchNumber is dispatchId, else "".
// Other operations answer a fault naming them. With a data folder, what is kept is written there (masterdata.xml,
// datasync.xml) and read back at the next start.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.ServiceModel;
using DorleZa.DataExport.GardeLinDataSync;
using GardeLinArgs = DorleZa.DataImport.GardeLinDataSync.GardeLinArgs;
using GardeLin.MasterData;

namespace GardeLinDataSyncStandIn
{
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Single, IncludeExceptionDetailInFaults = true)]
    public sealed class DataSyncService : IGardeLinDataSync
    {
        readonly string _dataDir;

        /// <summary>What was sent, kept.</summary>
        public MasterDataSet MasterData { get; } = new MasterDataSet();
        public DataSyncDataSet SyncedData { get; } = new DataSyncDataSet();
        /// <summary>The operations called, in order.</summary>
        public List<string> Log { get; } = new List<string>();

        public DataSyncService(string dataDir)
        {
            _dataDir = dataDir;
            if (_dataDir == null) return;
            Directory.CreateDirectory(_dataDir);
            Load(MasterData, "masterdata.xml");
            Load(SyncedData, "datasync.xml");
        }

        /// <summary>What an earlier run kept (read as a plain DataSet with its schema, then merged with its columns).</summary>
        void Load(DataSet into, string file)
        {
            if (!File.Exists(Path.Combine(_dataDir, file))) return;
            var kept = new DataSet();
            kept.ReadXml(Path.Combine(_dataDir, file), XmlReadMode.ReadSchema);
            into.EnforceConstraints = false;
            into.Merge(kept, false, MissingSchemaAction.Add);
            into.AcceptChanges();
        }

        void Called(string operation)
        {
            lock (Log) Log.Add(operation);
            Console.WriteLine(operation);
        }

        void Save(DataSet data, string file)
        {
            data.AcceptChanges();
            if (_dataDir != null) data.WriteXml(Path.Combine(_dataDir, file), XmlWriteMode.WriteSchema);
        }

        public bool ImportMasterData(MasterDataSet importData, ref string errMsg)
        {
            Called("ImportMasterData");
            MasterData.EnforceConstraints = false;
            MasterData.Merge(importData, false, MissingSchemaAction.Add);
            Save(MasterData, "masterdata.xml");
            return true;
        }

        public bool GetGardeLinMasterData(ref MasterDataSet masterData, string[] tablesToFetch, ref string szErrorMessage)
        {
            Called("GetGardeLinMasterData");
            var unknown = tablesToFetch.Where(t => !MasterData.Tables.Contains(t)).ToList();
            if (unknown.Count > 0)
            {
                szErrorMessage = "Unknown master data table(s): " + string.Join(", ", unknown);
                return false;
            }
            if (masterData == null) masterData = new MasterDataSet();
            masterData.EnforceConstraints = false;
            foreach (var table in tablesToFetch) masterData.Merge(MasterData.Tables[table], false, MissingSchemaAction.Add);
            return true;
        }

        public bool SyncData(DataSyncDataSet dataSource, bool rollbackOnError, ref string errorMessage, bool byDispatch)
        {
            Called("SyncData");
            SyncedData.EnforceConstraints = false;
            SyncedData.Merge(dataSource, false, MissingSchemaAction.Add);
            Save(SyncedData, "datasync.xml");
            return true;
        }

        public void GetDispatchAddresses(string dispatchId, ref string returnString)
        {
            Called("GetDispatchAddresses");
            foreach (DataTable table in SyncedData.Tables)
            {
                if (!table.Columns.Contains("DispatchNumber")) continue;
                var row = table.AsEnumerable().FirstOrDefault(r => string.Equals(Convert.ToString(r["DispatchNumber"]), dispatchId, StringComparison.OrdinalIgnoreCase));
                if (row == null) continue;
                returnString = string.Join(Environment.NewLine, table.Columns.Cast<DataColumn>()
                    .Where(c => c.ColumnName.IndexOf("Address", StringComparison.OrdinalIgnoreCase) >= 0 && !row.IsNull(c) && Convert.ToString(row[c]) != "")
                    .Select(c => Convert.ToString(row[c])));
                return;
            }
        }

        public void GetDispatchRequestData(int dispatchRequestId, ref GardeLinArgs docArgs, ref string errorMessage) => throw NotServed("GetDispatchRequestData");
        public bool CreateWebPortalDispatchRequest(DispatchRequestDataSet dataSource, ref int despatchRequestId, ref string despatchRequestNumber, ref string errMsg, string webPortalUser) => throw NotServed("CreateWebPortalDispatchRequest");
        public void GetCreditLimitInformation(int customerId, int currencyId, ref string errMsg) => throw NotServed("GetCreditLimitInformation");
        public bool GetUpdatedCreditLimitInformation(string customerCode, string currencyCode, ref decimal amount, ref decimal currentAmount, ref decimal warningP, ref decimal warningAmount, ref string message) => throw NotServed("GetUpdatedCreditLimitInformation");

        static FaultException NotServed(string operation) => new FaultException("Operation " + operation + " is not served here.");
    }

    /// <summary>The service hosted at url/GardeLinDataSync.svc (port 0: any free port).</summary>
    public sealed class DataSyncHost : IDisposable
    {
        readonly ServiceHost _host;
        public DataSyncService Service { get; }
        public string Url { get; }

        public DataSyncHost(string url, string dataDir = null)
        {
            var uri = new Uri(url);
            int port = uri.Port;
            if (port == 0)
            {
                var probe = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
                probe.Start(); port = ((System.Net.IPEndPoint)probe.LocalEndpoint).Port; probe.Stop();
            }
            Url = uri.Scheme + "://" + uri.Host + ":" + port + "/GardeLinDataSync.svc";
            Service = new DataSyncService(dataDir);
            _host = new ServiceHost(Service, new Uri(Url));
            var binding = new BasicHttpBinding(BasicHttpSecurityMode.None) { MaxReceivedMessageSize = 200000000 };
            _host.AddServiceEndpoint(typeof(IGardeLinDataSync), binding, "");
            _host.Open();
        }

        public void Dispose() => _host.Close();
    }
}
