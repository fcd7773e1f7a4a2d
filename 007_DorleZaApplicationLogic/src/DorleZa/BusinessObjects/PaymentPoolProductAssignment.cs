using System;
using System.Collections.Generic;
using System.Data.Common;
using Dapper;
using DorleZa.BusinessObjects;
using DorleZa.DapperObjects;
using DorleZa.Models;
using Torvovia.Core;
using Torvovia.Interfaces;

namespace DorleZa.BusinessObjects
{
    public class PaymentPoolProductAssignment
    {
        private ISystemArguments _sysArgs;
        private DbTransaction _trans;
        
        public PaymentPoolProductAssignment(ISystemArguments sysArgs, DbTransaction dbTrans)
        {
            _sysArgs = sysArgs;
            _trans = dbTrans;
        }

        /// <summary>
        /// Assigns packs to a pool if the pool does not currently have any packs that are explicitly assigned to it.
        /// This action is useful for reassigning or unassigning packs from an automated batch job, since normal operation
        /// will always check the ledger date to determine whether they are in or out of the pool.
        /// </summary>
        /// <param name="paymentPoolId"></param>
        /// <returns></returns>
        public IMethodResult AssignProductToPoolIfRequired(int paymentPoolId)
        {
            var reg = Registry.AppReg(_sysArgs, _trans);
            if (!reg.EnableManualPoolAssignment) // If this function is not enabled, there is no way to be manually assigned at all.
                return new MethodResult(IMethodResult.MethodResultStatus.Successful);
            if (PoolHasProductAssigned(paymentPoolId))
                return new MethodResult(IMethodResult.MethodResultStatus.Successful);
            return AssignProductToPool(paymentPoolId);
        }

        public IMethodResult AssignProductToPool(int paymentPoolId)
        {
            try
            {
                UnassignCurrentPacks(paymentPoolId);
                var filterArgs = new PaymentPoolDataFactory(_sysArgs).CreateFilterArgsInstance(paymentPoolId);
                filterArgs.AddParameter("", "PaymentPoolId", System.Data.DbType.Int32, -1, "=");
                AssignPacksToPool(paymentPoolId, filterArgs);
                AssignInternalSalesToPool(paymentPoolId, filterArgs);
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
            return new MethodResult(IMethodResult.MethodResultStatus.Successful);
        }

        public IMethodResult AssignPacksToPool(List<int> packIds, int paymentPoolId)
        {
            try
            {
                if (paymentPoolId == 0)
                    throw new Exception("Payment pool must be specified");

                foreach (var batch in packIds.InBatches(2000)) // SQL Server limit for IN clauses
                {
                    var manuallyAssigned = paymentPoolId > 0 ? 1 : 0; // PoolManuallyAssigned is a bit field
                    string strSQL = string.Format("UPDATE Pack SET PaymentPoolId = {0}, PoolManuallyAssigned = {1}", paymentPoolId, manuallyAssigned) +
                                    "WHERE PackId IN (" + string.Join(",", batch) + ")";
                    using (var cmd = Data.CreateCommand(_sysArgs.Db, _trans, strSQL))
                    {
                        Data.ExecuteNonQuery(_sysArgs, _trans, cmd);
                    }
                }
            }
            catch (Exception ex)
            {
                return new MethodResult(IMethodResult.MethodResultStatus.Failed, "Error assigning packs to pool: " + ex.Message);
            }
            return new MethodResult(IMethodResult.MethodResultStatus.Successful, string.Format("{0} packs successfully assigned to payment pool.", packIds.Count));
        }

        /// <summary>
        /// Determines if the pool has any packs manually assigned.
        /// </summary>
        /// <param name="paymentPoolId"></param>
        /// <returns></returns>
        private bool PoolHasProductAssigned(int paymentPoolId)
        {
            var filterArgs = new Pack.FilterArguments();
            filterArgs.set_PaymentPoolId("=", paymentPoolId);
            filterArgs.set_PoolManuallyAssigned("=", false);
            var strBaseSql = "SELECT COUNT(PackID) AS PackCount FROM Pack";
            var strWhere = Data.CreateWhereFromArrayList(filterArgs);
            using (var cmd = Data.CreateCommand(_sysArgs, _trans, filterArgs, strBaseSql, strWhere))
            {
                var numAssigned = Data.ExecuteScalar<int>(_sysArgs, _trans, cmd, 0);
                return numAssigned > 0;
            }
        }

        /// <summary>
        /// Removes pool assignment created from payment pool dialog.
        /// </summary>
        /// <param name="paymentPoolId"></param>
        private void UnassignCurrentPacks(int paymentPoolId)
        {
            Pack.FilterArguments filterArgs = new Pack.FilterArguments();
            filterArgs.set_PaymentPoolId("=", paymentPoolId);
            filterArgs.set_PoolManuallyAssigned("=", false);

            var strWhere = Data.CreateWhereFromArrayList(filterArgs);
            var strSQL = "UPDATE Pack SET PaymentPoolId = -1";
            using (var cmd = Data.CreateCommand(_sysArgs, _trans, filterArgs, strSQL, strWhere, "", ""))
            {
                Data.ExecuteNonQuery(_sysArgs, _trans, cmd);
            }
        }

        private void AssignPacksToPool(int paymentPoolId, Torvovia.Core.FilterArguments filterArgs)
        {
            foreach (var filterParam in filterArgs.FilterParameters)
            {
                filterParam.TableName = "vw_PaymentPoolProduct";
            }
            string strWhere = Data.CreateWhereFromArrayList(filterArgs);
            if (Registry.AppReg(_sysArgs).PalletisedProductOnlyForReporting)
            {
                // The where clause defined in Data.CreateWhereFromArrayList is fine to append the condition, 
                if (strWhere.Length > 0)
                    strWhere += " And (vw_PaymentPoolProduct.PalletId > 0)";
                else
                    strWhere += " WHERE (vw_PaymentPoolProduct.PalletId > 0)";
            }

            // We don't update the same table that we're selecting from so we need to use a sub query in this case.
            var strSQL = string.Format("UPDATE Pack SET PaymentPoolId = {0} ", paymentPoolId) +
                            "WHERE PackId IN (SELECT PackId FROM vw_PaymentPoolProduct " + strWhere + ")";
            using (var cmd = Data.CreateCommand(_sysArgs, _trans, filterArgs, strSQL, "", "", ""))
            {
                Data.ExecuteNonQuery(_sysArgs, _trans, cmd);
            }
        }

        private void AssignInternalSalesToPool(int paymentPoolId, Torvovia.Core.FilterArguments filterArgs)
        {
            foreach (var filterParam in filterArgs.FilterParameters)
            {
                filterParam.TableName = "vw_PaymentPoolInternalSales";
            }
            string strWhere = Data.CreateWhereFromArrayList(filterArgs);

            // We don't update the same table that we're selecting from so we need to use a sub query in this case.
            var strSQL = string.Format("UPDATE Pack SET PaymentPoolId = {0} ", paymentPoolId) +
                            "WHERE PackId IN (SELECT PackId FROM vw_PaymentPoolInternalSales " + strWhere + ")";
            using (var cmd = Data.CreateCommand(_sysArgs, _trans, filterArgs, strSQL, "", "", ""))
            {
                Data.ExecuteNonQuery(_sysArgs, _trans, cmd);
            }
        }

    }
}
