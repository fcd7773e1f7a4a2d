using Torvovia.Interfaces;
using System.Collections.Generic;

namespace DorleZa.ApplicationLogic.Interfaces
{
    public delegate bool OnErrorDelegate(int orderId, IMethodResult methodResult);

    public interface IDespatchCreator
    {
        event OnErrorDelegate OnErrorRaised;

        /// <summary>
        /// Create despatch conf call for specified order
        /// </summary>
        /// <param name="orderId">Order Id for which to create despatch confc call</param>
        /// <param name="facilityId">Optional facility id identifying where the fruit is being sent</param>
        /// <returns>A non null value if failed.   The instance value will be the despatch id</returns>
        IMethodResult CreateDespatch(int orderId, int facilityId);

        /// <summary>
        /// Create despatch conf call 
        /// </summary>
        /// <remarks>Creates whole despatch per order , and NOT just the ones selected</remarks>
        /// <param name="orderLineIds">The order lines for which you would like to create the despatches</param>
        /// <returns>A non null value if failed.   The instance value will be the despatch id</returns>
        IMethodResult CreateDespatchFromOrderLines(IEnumerable<int> orderLineIds);


        /// <summary>
        /// Remove unused despatches when not needed
        /// </summary>
        IMethodResult RemoveUnusedDespatches(int orderId);
    }
}
